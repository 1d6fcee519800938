' Edits frmMain.LogFile and frmMain.EnableLogFile, loading them on open and saving on OK, and can
' truncate the chosen file. Clearing probes the file with an exclusive open, refuses if another
' process holds it, then asks for confirmation.
Imports System.IO

Public Class DiaLogFileName

	Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		' A blank name leaves both settings untouched, including the checkbox.
		If Trim(txtFilename.Text) <> "" Then
			frmMain.LogFile = txtFilename.Text
			frmMain.EnableLogFile = chkEnableLog.Checked
		End If
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		Dim ofd As New OpenFileDialog
		ofd.Filter = "Analyzer Log File|*.log|All Files|*.*"
		If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
			txtFilename.Text = ofd.FileName
		End If
	End Sub

	Private Sub DiaLogFileName_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		txtFilename.Text = frmMain.LogFile
		chkEnableLog.Checked = frmMain.EnableLogFile
	End Sub

	Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
		If Trim(txtFilename.Text) = "" Then Exit Sub
		Dim fi As New FileInfo(Trim(txtFilename.Text))
		If IsFileOpen(fi) Then
			MsgBox("You cannot clear this log file because another process has opened it")
			Exit Sub
		End If
		If MsgBox("Do you really want to clear log file?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
			Dim stream As FileStream = Nothing
			Try
				' The file can still be taken between the check and this open; the Catch then
				' reports it.
				stream = fi.Open(FileMode.Open, FileAccess.ReadWrite, FileShare.None)
				stream.SetLength(0)
				stream.Close()
			Catch ex As Exception
				MsgBox("The log file could not be cleared: " & ex.Message)
			End Try
		End If
	End Sub

	Private Function IsFileOpen(ByVal file As FileInfo) As Boolean
		Dim stream As FileStream = Nothing

		Try
			stream = file.Open(FileMode.Open, FileAccess.ReadWrite, FileShare.None)
			stream.Close()
		Catch ex As Exception
			' Other failures, such as a missing file, count as not open, so clearing goes on and
			' its own Catch reports the error.
			If (TypeOf ex Is IOException) AndAlso IsFileLocked(ex) Then
				Return True
			End If
		End Try

		Return False
	End Function

	Private Shared Function IsFileLocked(ByVal exception As Exception) As Boolean
		' Masking with 65535 keeps the low 16 bits of the HRESULT, where the Win32 error code
		' sits.
		Dim errorCode = Runtime.InteropServices.Marshal.GetHRForException(exception) And ((1 << 16) - 1)

		Return errorCode = 32 OrElse errorCode = 33
	End Function
End Class
