''' <summary>
''' Download client states: Idle is 0, Downloading is 2, and later members count up to Completed at
''' 7.
''' </summary>
Public Enum HttpDownloadClientStatus
    Idle
    Downloading = 2
    Pausing
    Paused
    Canceling
    Canceled
    Completed
End Enum
