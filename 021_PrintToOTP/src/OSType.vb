''' <summary>
''' The otpnet message types this program posts. PelriNor is the type the desktop program listens on for its
''' requests as a Hashtable, such as { Action = "RefreshEvent", TypeID, EventID }.
''' </summary>
Public Enum OSType
    PelriNor = otpnet.MessageType.Hashtable
End Enum
