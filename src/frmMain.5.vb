Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads a config file in two steps. First comes one VariableConfigDate record, which restores
    ''' the settings and updates the menus and status bar to match. Then come six transmit tables,
    ''' read one after another. The read order must match the order in which both save handlers
    ''' write them.
    ''' </summary>
    Private Sub OpenTransmitFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenTransmitFileToolStripMenuItem.Click

        ' The tool windows are closed before anything is read, so the tables loaded below replace
        ' whatever those windows write to the closedWin tables as they close.
        Call CloseAllToolWindowsToolStripMenuItem_Click(sender, e)

        Dim FileToDisplay As OpenFileDialog

        FileToDisplay = New OpenFileDialog()
        ' This is the same single filter the Save As dialog uses, so only *.cfg files are listed.
        FileToDisplay.Filter = "Analyzer Config|*.cfg"

        If FileToDisplay.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TransmitFileName = FileToDisplay.FileName
            ' After a file has been picked, plain Save can rewrite this same path without showing
            ' a dialog.
            SaveTransmitFileToolStripMenuItem.Enabled = True

            Dim TransmitReadBin As BinaryFormatter
            Dim TransmitReadSt As FileStream
            Dim TransmitValue As Object

            TransmitReadBin = New BinaryFormatter()
            ' The binder is attached before the first Deserialize call, so it applies to all seven
            ' objects read from this stream.
            TransmitReadBin.Binder = New ConfigFileBinder()
            ' OpenFileDialog.OpenFile opens the chosen file read-only. All seven objects are read
            ' in turn from this one stream.
            TransmitReadSt = FileToDisplay.OpenFile()
            Try

                'open the setting date 
                Dim setconfig As VariableConfigDate
                ' Deserialize returns Object, and assigning it to the structure requires the first
                ' object in the stream to be a VariableConfigDate. If it is anything else, the
                ' conversion throws and control goes to the Catch below.
                setconfig = TransmitReadBin.Deserialize(TransmitReadSt)

                ID_DisplayInDecimal = setconfig.ID_DisplayInDecimal
                Protocol = setconfig.Protocol
                ' Each case checks exactly one of the three protocol menu items and sets the
                ' status text. The ID menu item names the format the user can switch to. For
                ' example, with J1939 and ID_DisplayInDecimal False, IDs show in hex and the item
                ' reads "PGN/PS/PF/SA in DECIMAL". A Protocol value outside these three cases
                ' leaves the menus and labels as they were.
                Select Case Protocol
                    Case Protocols.NoProtocol
                        NoProtocolToolStripMenuItem.Checked = True
                        J1939ToolStripMenuItem.Checked = False
                        CANOpenToolStripMenuItem.Checked = False
                        ToolStripStatusProtocol.Text = "CAN BUS    "

                        If ID_DisplayInDecimal = False Then
                            CANIdInDECIMALToolStripMenuItem.Text = "CAN id in DECIMAL"
                        Else
                            CANIdInDECIMALToolStripMenuItem.Text = "CAN id in HEX"
                        End If

                    Case Protocols.J1939
                        NoProtocolToolStripMenuItem.Checked = False
                        J1939ToolStripMenuItem.Checked = True
                        CANOpenToolStripMenuItem.Checked = False
                        ToolStripStatusProtocol.Text = "J1939"

                        If ID_DisplayInDecimal = False Then
                            CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF/SA in DECIMAL"
                        Else
                            CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF/SA in HEX"
                        End If

                    Case Protocols.CANOpen
                        NoProtocolToolStripMenuItem.Checked = False
                        J1939ToolStripMenuItem.Checked = False
                        CANOpenToolStripMenuItem.Checked = True
                        ToolStripStatusProtocol.Text = "CANOpen"

                        If ID_DisplayInDecimal = False Then
                            CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in DECIMAL"
                        Else
                            CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in HEX"
                        End If

                End Select

                Data_DisplayInDecimal = setconfig.Data_DisplayInDecimal
                ' The label is inverted here too: True means data already shows in decimal, so the
                ' item offers HEX.
                If Data_DisplayInDecimal = True Then
                    CANDataInDECIMALToolStripMenuItem.Text = "CAN Data in HEX"
                Else
                    CANDataInDECIMALToolStripMenuItem.Text = "CAN Data in DECIMAL"
                End If

                TerminationON = setconfig.TerminationON
                ' The check mark mirrors the flag directly, and the status text spells out the
                ' same state.
                BusTerminationToolStripMenuItem.Checked = TerminationON
                If TerminationON = True Then
                    ToolStripStatusTerminator.Text = "Terminator Resistor ON"
                Else
                    ToolStripStatusTerminator.Text = "Terminator Resistor OFF"
                End If

                CANBaudRate = setconfig.CANBaudRate
                ' The value is joined as text, so a rate of 250000 shows "   CAN Baud Rate:250000
                ' bps  ".
                ToolStripStatusBaudRate.Text = "   CAN Baud Rate:" & CANBaudRate & " bps  "

                ComPortNumber = setconfig.ComPortNumber
                ToolStripStatusCOM_name.Text = ComPortNumber

                LogFile = setconfig.LogFile
                ' The log settings are restored into their fields only. No menu or status label is
                ' updated for them here.
                EnableLogFile = setconfig.EnableLogFile

                Capture_CANID = setconfig.captureCANID
                ' A value of -1 means no ID is captured, and the menu item is left unchecked. Any
                ' other value checks the item and is also kept in Capture_CANID_old. In the -1
                ' case, Capture_CANID_old keeps whatever it held before.
                If Capture_CANID = -1 Then
                    CaptureCANIDToolStripMenuItem.Checked = False
                Else
                    CaptureCANIDToolStripMenuItem.Checked = True
                    Capture_CANID_old = Capture_CANID
                End If


                ' The mask is restored whether or not capture is enabled.
                Capture_Mask = setconfig.captureMask

                ' Each Deserialize call takes the next object in saved order. A table whose type
                ' does not match is skipped and its closedWin value stays unchanged. The stream
                ' still moves past it, so the remaining tables keep their positions.
                TransmitValue = TransmitReadBin.Deserialize(TransmitReadSt)
                ' The comparison is on the exact array type, so an array of any other element type
                ' never matches.
                If TransmitValue.GetType() Is GetType(TransmitPriodNoProtocol()) Then

                    TransmitPriodNoProtocol_closedWin_Value = TransmitValue

                End If

                TransmitValue = TransmitReadBin.Deserialize(TransmitReadSt)
                If TransmitValue.GetType() Is GetType(TransmitOnceNoProtocol()) Then

                    TransmitOnceNoProtocol_closedWin_Value = TransmitValue

                End If

                TransmitValue = TransmitReadBin.Deserialize(TransmitReadSt)
                If TransmitValue.GetType() Is GetType(TransmitPriodJ1939()) Then

                    TransmitPriodJ1939_closedWin_Value = TransmitValue

                End If

                TransmitValue = TransmitReadBin.Deserialize(TransmitReadSt)
                If TransmitValue.GetType() Is GetType(TransmitOnceJ1939()) Then

                    TransmitOnceJ1939_closedWin_Value = TransmitValue

                End If

                TransmitValue = TransmitReadBin.Deserialize(TransmitReadSt)
                If TransmitValue.GetType() Is GetType(TransmitPriodCANOpen()) Then

                    TransmitPriodCANOpen_closedWin_Value = TransmitValue

                End If

                TransmitValue = TransmitReadBin.Deserialize(TransmitReadSt)
                If TransmitValue.GetType() Is GetType(TransmitOnceCANOpen()) Then

                    TransmitOnceCANOpen_closedWin_Value = TransmitValue

                End If


            Catch ex As Exception
                ' Any failure, such as an unreadable stream, a wrong object type or a file that
                ' ends early, shows this message. Settings applied before the failure stay in
                ' effect.
                MsgBox("This file can't be read as an Analyzer Config file: " & ex.Message, MsgBoxStyle.Critical, "Transmit File Open Error")
            Finally
                ' The Finally block closes the stream whether reading succeeded or failed.
                TransmitReadSt.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Asks for a file name, then writes the settings record followed by the six transmit tables.
    ''' This is the layout the open handler reads back.
    ''' </summary>
    Private Sub SaveTransmitFileAsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveTransmitFileAsToolStripMenuItem.Click
        ' The open windows write their rows to the closedWin tables as they close.
        Call CloseAllToolWindowsToolStripMenuItem_Click(sender, e)
        Dim SaveTransmitFile As SaveFileDialog
        SaveTransmitFile = New SaveFileDialog
        SaveTransmitFile.Filter = "Analyzer Config|*.cfg"


        If SaveTransmitFile.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim TransmitSaveBin As BinaryFormatter
            Dim TransmitSaveSt As FileStream
            TransmitSaveBin = New BinaryFormatter()
            ' The chosen name is remembered so that later plain saves write to this file.
            TransmitFileName = SaveTransmitFile.FileName
            TransmitSaveSt = SaveTransmitFile.OpenFile()
            ' Truncating to zero removes earlier content, so a longer old file leaves no stale
            ' bytes after the new objects.
            TransmitSaveSt.SetLength(0)

            'save config setting
            Dim store_VariableConfigDate As VariableConfigDate
            ' Each setting is copied from the form's current fields into the record that is
            ' serialized below.
            store_VariableConfigDate.Protocol = Protocol
            store_VariableConfigDate.ID_DisplayInDecimal = ID_DisplayInDecimal
            store_VariableConfigDate.Data_DisplayInDecimal = Data_DisplayInDecimal
            store_VariableConfigDate.TerminationON = TerminationON
            store_VariableConfigDate.CANBaudRate = CANBaudRate
            store_VariableConfigDate.ComPortNumber = ComPortNumber
            store_VariableConfigDate.LogFile = LogFile
            store_VariableConfigDate.EnableLogFile = EnableLogFile
            store_VariableConfigDate.captureCANID = Capture_CANID
            store_VariableConfigDate.captureMask = Capture_Mask

            ' The settings record must be the first object written, because the open handler
            ' deserializes it first.
            TransmitSaveBin.Serialize(TransmitSaveSt, store_VariableConfigDate)

            ' The six tables follow in a fixed order: periodic then once for no protocol, then
            ' J1939, then CANOpen. Changing this order or count means the open handler reads the
            ' wrong object at each step.
            TransmitSaveBin.Serialize(TransmitSaveSt, TransmitPriodNoProtocol_closedWin_Value)
            TransmitSaveBin.Serialize(TransmitSaveSt, TransmitOnceNoProtocol_closedWin_Value)
            TransmitSaveBin.Serialize(TransmitSaveSt, TransmitPriodJ1939_closedWin_Value)
            TransmitSaveBin.Serialize(TransmitSaveSt, TransmitOnceJ1939_closedWin_Value)
            TransmitSaveBin.Serialize(TransmitSaveSt, TransmitPriodCANOpen_closedWin_Value)
            TransmitSaveBin.Serialize(TransmitSaveSt, TransmitOnceCANOpen_closedWin_Value)

            TransmitSaveSt.Close()
        End If

    End Sub

    ''' <summary>
    ''' Rewrites TransmitFileName without a dialog. The open handler enables this menu item after a
    ''' file is chosen, so the field then holds that file's path.
    ''' </summary>
    Private Sub SaveTransmitFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveTransmitFileToolStripMenuItem.Click
        ' The open windows write their rows to the closedWin tables as they close.
        Call CloseAllToolWindowsToolStripMenuItem_Click(sender, e)
        Dim TransmitSaveBin As BinaryFormatter
        Dim TransmitSaveSt As FileStream
        ' FileMode.Create makes a new file or truncates an existing one, so no old content remains
        ' after the write.
        TransmitSaveSt = New FileStream(TransmitFileName, FileMode.Create)
        TransmitSaveBin = New BinaryFormatter()


        'save config setting
        Dim store_VariableConfigDate As VariableConfigDate
        store_VariableConfigDate.Protocol = Protocol
        store_VariableConfigDate.ID_DisplayInDecimal = ID_DisplayInDecimal
        store_VariableConfigDate.Data_DisplayInDecimal = Data_DisplayInDecimal
        store_VariableConfigDate.TerminationON = TerminationON
        store_VariableConfigDate.CANBaudRate = CANBaudRate
        store_VariableConfigDate.ComPortNumber = ComPortNumber
        store_VariableConfigDate.LogFile = LogFile
        store_VariableConfigDate.EnableLogFile = EnableLogFile
        store_VariableConfigDate.captureCANID = Capture_CANID
        store_VariableConfigDate.captureMask = Capture_Mask

        ' This is the same object sequence as Save As, so a file written by either handler opens
        ' the same way.
        TransmitSaveBin.Serialize(TransmitSaveSt, store_VariableConfigDate)

        TransmitSaveBin.Serialize(TransmitSaveSt, TransmitPriodNoProtocol_closedWin_Value)
        TransmitSaveBin.Serialize(TransmitSaveSt, TransmitOnceNoProtocol_closedWin_Value)
        TransmitSaveBin.Serialize(TransmitSaveSt, TransmitPriodJ1939_closedWin_Value)
        TransmitSaveBin.Serialize(TransmitSaveSt, TransmitOnceJ1939_closedWin_Value)
        TransmitSaveBin.Serialize(TransmitSaveSt, TransmitPriodCANOpen_closedWin_Value)
        TransmitSaveBin.Serialize(TransmitSaveSt, TransmitOnceCANOpen_closedWin_Value)

        TransmitSaveSt.Close()
    End Sub

End Class
