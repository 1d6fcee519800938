Partial Public Class frmTransmitPeriodJ1939
    Inherits System.Windows.Forms.Form

    Public Event SentTxWatchdogValue As frmTransmitPeriodNoProtocol.SentTxWatchdogValueEventHandler

    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)
    End Sub

    Public Sub setHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean)
    End Sub

    Public Sub setSendButtonState(ByVal RunningParameter As Boolean)
    End Sub

    Public Function getConfig(ByRef TXwatchDogQTY As Byte, ByRef ID() As UInt32, ByRef DLC() As Byte, ByRef Mode() As Byte,
                              ByRef StartNo() As Byte,
                              ByRef ByteQTY() As Byte,
                              ByRef WDValue() As UInt64, ByRef Periods() As UInt16) As Boolean
        TXwatchDogQTY = 0
        Return True
    End Function
End Class
