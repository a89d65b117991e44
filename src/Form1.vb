Imports System.ComponentModel
Imports System.Net
Imports System.Threading
Public Class Form1
    ''' <summary>
    ''' Folder under the program's start directory that the download step fills and that the two
    ''' batch buttons run from. The closing handler deletes it, so these files last only for one
    ''' session.
    ''' </summary>
    Dim percorsofile As String = Application.StartupPath & "\EasyiRecovery"
    ''' <summary>
    ''' There is one WebClient per downloaded file, and each is used exactly once, inside
    ''' downloadfile.
    ''' </summary>
    Dim iTunnel As New WebClient
    Dim IPHUCWIN32 As New WebClient
    Dim iTunesMobileDevice As New WebClient
    Dim readline5 As New WebClient
    Dim exitrec As New WebClient
    Dim enterrec As New WebClient

    ''' <summary>
    ''' Starts cmd.exe with redirected input and types two commands into it: cd /d (which also
    ''' switches drive) into the download folder, then Exit.bat. The button starts disabled in
    ''' Form1_Load and is enabled only after a successful download.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Esci 
        Dim shellObj As New ProcessStartInfo("cmd.exe")
        Dim ShellProcess As Process
        With shellObj
            .RedirectStandardInput = True
            .RedirectStandardOutput = True
            .UseShellExecute = False
            .WindowStyle = ProcessWindowStyle.Normal
        End With
        ShellProcess = Process.Start(shellObj)

        ShellProcess.StandardInput.WriteLine("cd /d """ & percorsofile & """" & vbCr)

        ShellProcess.StandardInput.WriteLine("Exit.bat" & vbCr)
        ' Closing standard input ends the shell's command stream. The handler does not wait for
        ' the batch file, so "Completato!" only means the commands were sent.
        ShellProcess.StandardInput.Close()
        ShellProcess.CloseMainWindow()
        Button1.Text = "Completato!"

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Controlla aggiornamenti
        If WebBrowser1.DocumentText = "2.5" Then
            MsgBox("Nessun nuovo aggiornamento")
        ElseIf WebBrowser1.DocumentText = "" Then
            MsgBox("Impossibile controllare gli aggiornamenti, riprovare più tardi")
        Else
            MsgBox("Nuovo aggiornamento! La versione nuova è la:" & WebBrowser1.DocumentText & " e la puoi scaricare da: http://sito.example")
        End If

    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Without a network the update page is never requested, so Button2 will later find empty
        ' text. The shell buttons are disabled in either case.
        If My.Computer.Network.IsAvailable = True Then
            WebBrowser1.Navigate("http://downloads.example/programmi/EasyiRecovery/versione.txt") 'controllare aggiornamenti
            Text = "EasyiRecovery " & ProductVersion & " By DevDemo"
            Application.DoEvents()
        Else
            MessageBox.Show("Nessuna connessione ad internet il programma non funzionerà", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Button3 and Button1 stay off until Button4_Click finishes all downloads.
        Button3.Enabled = False
        Button1.Enabled = False
    End Sub

    ''' <summary>
    ''' Deletes the download folder and its contents when the form closes. Any exception, such as a
    ''' missing folder, is swallowed.
    ''' </summary>
    Private Sub Form1_Unload(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            IO.Directory.Delete(percorsofile, True)
        Catch
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'Enter rec
        If IO.Directory.Exists(percorsofile) Then
            Dim shellObj As New ProcessStartInfo("cmd.exe")
            Dim ShellProcess As Process
            With shellObj
                .RedirectStandardInput = True
                .RedirectStandardOutput = True
                .UseShellExecute = False
                .WindowStyle = ProcessWindowStyle.Normal
            End With
            ShellProcess = Process.Start(shellObj)

            ShellProcess.StandardInput.WriteLine("cd /d """ & percorsofile & """" & vbCr)

            ShellProcess.StandardInput.WriteLine("Enter.bat" & vbCr)
            ShellProcess.StandardInput.Close()
            ShellProcess.CloseMainWindow()
            Button3.Text = "Completato!"

        Else
            MsgBox("Eseguire prima il Download dei file essenziali!")
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Form2.Show()
    End Sub

    ''' <summary>
    ''' Downloads six files in a fixed order, blocking the UI thread for each one. Every step adds
    ''' one to the bar, matching the Maximum of 6, and DoEvents repaints it between downloads. A
    ''' WebException from any step stops the sequence and reaches Button4_Click.
    ''' </summary>
    Private Sub downloadfile()
        'Inizio il download
        readline5.DownloadFile("http://downloads.example/programmi/EasyiRecovery/readline5.dll", percorsofile & "\readline5.dll")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        Thread.Sleep(200)
        IPHUCWIN32.DownloadFile("http://downloads.example/programmi/EasyiRecovery/IPHUCWIN32.exe", percorsofile & "\IPHUCWIN32.exe")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        Thread.Sleep(200)
        iTunesMobileDevice.DownloadFile("http://downloads.example/programmi/EasyiRecovery/iTunesMobileDevice.dll", percorsofile & "\iTunesMobileDevice.dll")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        Thread.Sleep(200)
        exitrec.DownloadFile("http://downloads.example/programmi/EasyiRecovery/Exit.bat", percorsofile & "\Exit.bat")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        Thread.Sleep(200)
        enterrec.DownloadFile("http://downloads.example/programmi/EasyiRecovery/Enter.bat", percorsofile & "\Enter.bat")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        Thread.Sleep(500)
        iTunnel.DownloadFile("http://downloads.example/programmi/EasyiRecovery/iTunnel.exe", percorsofile & "\iTunnel.exe")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        Thread.Sleep(500)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = 6
        Button4.Enabled = False
        Button4.Text = "In Corso..."
        Application.DoEvents()
        ' An existing folder is treated as left over from an earlier attempt. The button stays
        ' disabled with the text "In Corso...", and closing the form removes the folder so a
        ' restart can succeed.
        If IO.Directory.Exists(percorsofile) = True Then
            MsgBox("Errore chiudere e riaprire il programma per riprovare")
        Else
            IO.Directory.CreateDirectory(percorsofile)
            Thread.Sleep(500)
            Try
                downloadfile()
                Button1.Enabled = True
                Button4.Text = "Completato!"
                Button3.Enabled = True
            Catch ex As WebException
                ' On a download failure the partial folder is removed, so the existence check
                ' passes on the next click and the re-enabled button can retry. Only WebException
                ' is caught here.
                IO.Directory.Delete(percorsofile, True)
                Button4.Text = "Download file essenziali"
                Button4.Enabled = True
                MsgBox("Errore durante il download, riprovare: " & ex.Message)
            End Try
            Application.DoEvents()
        End If
    End Sub
End Class
