''' <summary>
''' Lists connection notification states, numbered from 1, so none of them equals the default zero.
''' </summary>
Public Enum ConnectNotificationMessage

    Connected = 1
    Disconnected
    Unknown
End Enum
