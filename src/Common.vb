Public Module Common
    ''' <summary>
    ''' The protocol chosen under Setup > Protocol Setup; frmMain compares Protocol with these values.
    ''' </summary>
    Public Enum Protocols As Byte
        NoProtocol = 0
        J1939 = 1
        CANOpen = 2
    End Enum
End Module
