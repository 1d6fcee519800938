Public Module Common
    ''' <summary>
    ''' The protocol chosen under Setup > Protocol Setup; frmMain compares Protocol with 0, 1 and 2.
    ''' </summary>
    Public Enum Protocols As Byte
        NoProtocol = 0
        J1939 = 1
        CANOpen = 2
    End Enum
End Module
