' Lists the machine's serial ports in a combo box, preselects the port already held in
' frmMain.ComPortNumber, and on OK writes the selection back there; Cancel leaves it unchanged.
Imports System.Windows.Forms
Imports System.IO.Ports

Public Class DiaCOMport
	Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		If cmbComPort.Items.Count <> 0 Then
			frmMain.ComPortNumber = CStr(cmbComPort.SelectedItem)
		End If
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	''' <summary>
	''' Handles both form load and Button1, so clicking it rescans the ports after a device is
	''' plugged in.
	''' </summary>
	Private Sub DiaCOMport_Load(sender As Object, e As EventArgs) Handles Button1.Click, MyBase.Load
		Dim aryComPort As String() = SerialPort.GetPortNames()
		If aryComPort.Length > 0 Then
			cmbComPort.Items.Clear()
			cmbComPort.Items.AddRange(aryComPort)

			For ix As Integer = 0 To cmbComPort.Items.Count - 1
				If CStr(cmbComPort.Items(ix)) = frmMain.ComPortNumber Then
					cmbComPort.SelectedIndex = ix
					Exit For
				ElseIf ix = cmbComPort.Items.Count - 1 Then
					cmbComPort.SelectedIndex = 0
				End If
			Next
		Else
			cmbComPort.Items.Clear()
			MsgBox("Please plug into Analyzer, and click Refresh button ")
		End If
	End Sub
End Class
