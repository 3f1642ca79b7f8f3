''' <summary>
''' Names icon slots whose implicit Integer values count up from zero in declaration order, so Empty
''' is 0 and GreenCheck is 44. Inserting or reordering a member shifts every later value. Error is
''' bracketed because it is a keyword.
''' </summary>
Public Enum IconIndex
    Empty
    Add
    Agents
    AlertsError
    AlertsInformation
    AlertsWarning
    Calendar
    Holidays
    ServerConnected
    ServerDisconnected
    Servers
    ServerWithError
    Delete
    Edit
    Save
    [Error]
    ErrorDimmed
    Held
    Resubmitted
    Running
    RunningWaiting
    Scheduled
    Skipped
    Information
    Waiting
    JobMonitor
    JobMonitorError
    JobMonitorRunning
    JobMonitorRunningError
    Warning
    WarningDimmed
    Log
    Notification
    NotificationGroup
    NotificationIndividual
    NotificationMessage
    Properties
    Printer
    Script
    Scripts
    User
    UserGroup
    Snapshot
    adTempusIcon
    GreenCheck
End Enum
