Partial Public Class frmTransmitPeriodNoProtocol
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"
#End Region

    ''' <summary>
    ''' Switches the form between running and editing. When the requested state differs from RUNing,
    ''' each of the first eight rows' visible send buttons takes the requested state and every row's
    ''' configuration control takes the opposite. RUNing then records the request.
    ''' </summary>
    Public Sub setSendButtonState(ByVal RunningParameter As Boolean)

        ' Repeating the current state skips the loop, so Enabled values set elsewhere stay
        ' untouched.
        If RunningParameter <> RUNing Then
            ' Every control array must hold at least eight elements (indices 0 to 7).
            For line As Integer = 0 To 7
                ' Hidden buttons keep their previous Enabled state.
                If btnCMD(line).Visible = True Then
                    btnCMD(line).Enabled = RunningParameter
                End If

                cmbStartPos(line).Enabled = Not (RunningParameter)
                txtCANID(line).Enabled = Not (RunningParameter)
                cmbDLC(line).Enabled = Not (RunningParameter)
                cmbByteQTY(line).Enabled = Not (RunningParameter)
                chkSync(line).Enabled = Not (RunningParameter)
                txtPeriod(line).Enabled = Not (RunningParameter)
                cmbMode(line).Enabled = Not (RunningParameter)
            Next
        End If

        RUNing = RunningParameter
    End Sub

#Region "Eventos"
    Public Delegate Sub SentTxWatchdogValueEventHandler(ByVal txWatchdogNumber As Byte, ByVal txWatchdogV As ULong)
#End Region

End Class
