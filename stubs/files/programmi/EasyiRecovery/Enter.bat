rem Stand-in for the device tools that put the phone in recovery: logs the action.
echo Enter recovery>>device.log
