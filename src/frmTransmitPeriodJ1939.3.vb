Partial Public Class frmTransmitPeriodJ1939
    Inherits frmTransmitPeriodProtocol

#Region "Transmit Period"

    ''' <summary>A row is in use when its PGN box is not empty.</summary>
    Protected Overrides Function RowInUse(ByVal row As Integer) As Boolean
        Return Trim(txtPGN(row).Text) <> ""
    End Function

    Protected Overrides Function IdentifierBox(ByVal row As Integer) As TextBox
        Return txtPGN(row)
    End Function

#End Region

End Class
