''' <summary>
''' The row filters and tabs that frmCloudSyncV2.TakeAction chooses from.
''' </summary>
Public Enum ACTION
    KEEPALL = 1
    KEEPACTIVE = 2
    SETTINGS = 5
End Enum
