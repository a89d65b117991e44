rem Stand-in for the device tools that take the phone out of recovery: logs the action.
echo Exit recovery>>device.log
