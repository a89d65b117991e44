' The jobs of Form1, created and shown as the program does, against the stand-ins of stubs/ (run by test.sh).
Imports System.Runtime.InteropServices

''' <summary>
''' xUnit builds a new instance for each test, so the constructor and Dispose wrap every test with a
''' fresh Form1 and no download folder.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The folder the form downloads into; the tests check its files and whether it exists.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Application.StartupPath, "EasyiRecovery")
    ''' <summary>
    ''' Walks up four levels from the test binaries to the tree that the download server serves, for
    ''' comparison with the downloaded copies.
    ''' </summary>
    Private ReadOnly served As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "files", "programmi", "EasyiRecovery")
    Private ReadOnly form As Form1

    <DllImport("libc")>
    Private Shared Function signal(signum As Integer, handler As IntPtr) As IntPtr
    End Function

    ' As start.sh does for the program: SIGTERM ignored here, and so in stubs/cmd.exe, which inherits it, so that
    ' Mono's CloseMainWindow doesn't end the shell before it has read its lines.
    Shared Sub New()
        ' Signal 15 is SIGTERM and handler value 1 is SIG_IGN; a shared constructor runs once,
        ' before the first instance.
        signal(15, New IntPtr(1))
    End Sub

    Public Sub New()
        ' A folder left over from a test would send the download into its existing-folder error
        ' branch.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        form = New Form1()
        ' Show, then DoEvents, so the form's load work and window handle exist before a test reads
        ' or clicks it.
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the form also removes the folder; the Delete below still clears it when the
        ' close did not.
        form.Close()
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub

    ' Clicks the button and closes the message box that it opens; says whether one opened.
    Private Function ClickClosingBox(button As Button) As Boolean
        Dim shown = False
        ' PerformClick blocks while the message box is modal, but the box pumps messages, so this
        ' timer still ticks every 200 ms and closes it.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each open As Form In Application.OpenForms
                                           ' Exit For stops the loop at once, because closing a
                                           ' form changes OpenForms while it is being enumerated.
                                           If open IsNot form Then shown = True : open.Close() : Exit For
                                       Next
                                   End Sub
            timer.Start()
            button.PerformClick()
        End Using
        ' Stays False when the click returned without opening any other form.
        Return shown
    End Function

    ''' <summary>
    ''' Polls up to 100 times, 100 ms apart (about 10 s), and pumps messages between checks so the
    ''' form's handlers can run.
    ''' </summary>
    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        For i = 1 To 100
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub StartShowsTheVersionAndOnlyDownloadEnabled()
        ' "EasyiRecovery 1.2 By DevDemo" matches; "EasyiRecovery 1 By DevDemo" does not, because
        ' at least one dotted part is required.
        Assert.Matches("^EasyiRecovery \d+(\.\d+)+ By DevDemo$", form.Text)
        Assert.True(form.Button4.Enabled)
        Assert.False(form.Button3.Enabled)
        Assert.False(form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub DownloadFetchesTheSixServedFilesAndEnablesRecovery()
        form.Button4.PerformClick()

        ' Every served file except versione.txt, sorted so the order matches the sorted local
        ' list.
        Dim expected = Directory.GetFiles(served).Select(AddressOf Path.GetFileName).Where(Function(name) name <> "versione.txt").OrderBy(Function(name) name)
        Assert.Equal(expected, Directory.GetFiles(folder).Select(AddressOf Path.GetFileName).OrderBy(Function(name) name))
        For Each name In expected
            Assert.Equal(File.ReadAllBytes(Path.Combine(served, name)), File.ReadAllBytes(Path.Combine(folder, name)))
        Next
        ' Maximum and Value are both already 6 once PerformClick returns, so the download finishes
        ' inside the click.
        Assert.Equal(6, form.ProgressBar1.Maximum)
        Assert.Equal(6, form.ProgressBar1.Value)
        Assert.Equal("Completato!", form.Button4.Text)
        Assert.True(form.Button3.Enabled)
        Assert.True(form.Button1.Enabled)
    End Sub

    <Theory>
    <InlineData("Button3", "Enter recovery")>
    <InlineData("Button1", "Exit recovery")>
    Public Sub RecoveryButtonRunsItsBatchFileThroughTheShell(buttonName As String, line As String)
        form.Button4.PerformClick()
        Dim button = DirectCast(form.Controls(buttonName), Button)
        button.PerformClick()

        Dim log = Path.Combine(folder, "device.log")
        ' The batch file writes device.log through a separate shell, so the test polls rather than
        ' reading it at once.
        Assert.True(WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log) <> ""), "device.log was not written")
        Assert.Equal(line, File.ReadAllText(log).Trim())
        Assert.Equal("Completato!", button.Text)
    End Sub

    <Fact>
    Public Sub MoreOpensForm2()
        ' Mono's LinkLabel has no click of its own to call, and keys reach no window without a window manager:
        ' a click on its X window, as a user's, through xdotool.
        Process.Start("xdotool", "mousemove --window " & form.LinkLabel1.Handle.ToString() & " 8 6 click 1").WaitForExit()

        Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of Form2)().Any()), "Form2 was not opened")
        ' Single fails if more than one Form2 opened; closing it keeps it from outliving the test.
        Application.OpenForms.OfType(Of Form2)().Single().Close()
    End Sub

    <Fact>
    Public Sub ClosingDeletesTheFolder()
        form.Button4.PerformClick()
        Assert.True(Directory.Exists(folder))

        form.Close()
        Assert.False(Directory.Exists(folder))
    End Sub

    <Fact>
    Public Sub DownloadIntoAnExistingFolderShowsTheErrorAndFetchesNothing()
        Directory.CreateDirectory(folder)

        Assert.True(ClickClosingBox(form.Button4))
        Assert.Empty(Directory.GetFiles(folder))
        Assert.False(form.Button3.Enabled)
    End Sub

    <Fact>
    Public Sub FailedDownloadShowsTheErrorRemovesTheFolderAndAllowsARetry()
        Dim proxy = Net.WebRequest.DefaultWebProxy
        ' Nothing listens on loopback port 1, so every request through this proxy fails; the
        ' Finally restores the proxy for the retry and later tests.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
        Try
            Assert.True(ClickClosingBox(form.Button4))
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        Assert.False(Directory.Exists(folder))
        Assert.False(form.Button3.Enabled)

        form.Button4.PerformClick()
        Assert.True(form.Button3.Enabled)
    End Sub

    <Fact>
    Public Sub EnterWithoutTheFolderShowsItsMessageAndRunsNothing()
        form.Button4.PerformClick()
        ' Removing the folder after a successful download leaves Button3 enabled but sends it into
        ' its missing-folder branch.
        Directory.Delete(folder, True)

        Assert.True(ClickClosingBox(form.Button3))
        Assert.False(Directory.Exists(folder))
        Assert.Equal("Entra in Recovery", form.Button3.Text)
    End Sub
End Class
