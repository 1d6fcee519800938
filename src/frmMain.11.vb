' Prompts for a CAN ID and mask to capture, checks them against the current protocol, and stores
' them in Capture_CANID and Capture_Mask, where bit &H40000000 marks an extended ID and a
' Capture_CANID of -1 means no capture. Capture_CANID_old keeps the last accepted ID so the next
' prompt can be prefilled. The file also declares serializable records for settings and for
' transmit-once and periodic rows. A binder limits a config file's formatter to those records and
' their arrays.
Option Strict On
Imports CANCtrl

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "CAN Filters"
    ''' <summary>
    ''' Clicking while unchecked runs the prompts, and clicking while checked turns capture off. Any
    ''' rejected input sets Capture_CANID to -1 and leaves the item unchecked. Only a fully valid ID
    ''' and mask check the item.
    ''' </summary>
    Private Sub CaptureCANIDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaptureCANIDToolStripMenuItem.Click
        Dim CANID_Str As String
        Dim Mask As Integer
        Dim Extended As Integer = -1
        Dim CaptureCANID_Input As String
        Dim MaskCANID_Input As String
        If CaptureCANIDToolStripMenuItem.Checked = False Then
            ' The prompt is prefilled only when the last ID suits the protocol. For example, an
            ' old value of &H40000123 shows "123x", except under CANOpen, which cannot take
            ' extended IDs. Under J1939, a standard old ID gives an empty default.
            If Capture_CANID_old <> -1 Then
                If (Capture_CANID_old And &H40000000) <> 0 Then
                    If Me.Protocol <> Protocols.CANOpen Then
                        CaptureCANID_Input = (Capture_CANID_old And &H1FFFFFFF).ToString("X") + "x"
                    Else
                        CaptureCANID_Input = ""
                    End If
                Else
                    If Me.Protocol <> Protocols.J1939 Then
                        CaptureCANID_Input = (Capture_CANID_old And &H7FF).ToString("X")
                    Else
                        CaptureCANID_Input = ""
                    End If
                End If
                CANID_Str = InputBox("Please input Hex CAN BUS ID you want to capture (29Bits ID with suffix x):", "Capture CAN ID", CaptureCANID_Input)
            Else
                CANID_Str = InputBox("Please input Hex CAN BUS ID you want to capture (29Bits ID with suffix x):", "Capture CAN ID")
            End If

            ' A cancelled InputBox returns an empty string, so cancelling takes the same path as a
            ' blank entry.
            CANID_Str = CANID_Str.Trim
            If CANID_Str <> "" Then
                CANID_Str = CANID_Str.ToLower()
            Else
                MessageBox.Show("You must input CAN ID in hex")
                Capture_CANID = -1
                Exit Sub
            End If

            ' The text is lowercased first, so both "x" and "X" mark an extended ID. For example,
            ' "18FEF100x" sets the flag and leaves "18fef100" to parse.
            If CANID_Str.Last = "x"c Then
                Extended = &H40000000
                CANID_Str = CANID_Str.Substring(0, Len(CANID_Str) - 1)
                If Me.Protocol = Protocols.CANOpen Then
                    MessageBox.Show("CAN ID can not be extended for CANOpen")
                    Capture_CANID = -1
                    Exit Sub
                End If
            Else
                Extended = 0
                If Me.Protocol = Protocols.J1939 Then
                    MessageBox.Show("CAN ID can not be standard for J1939")
                    Capture_CANID = -1
                    Exit Sub
                End If
            End If

            Try
                ' With base 16, hex text above 7FFFFFFF parses to a negative number. For example,
                ' "FFFFFFFF" gives -1, which is why the range checks below also reject values
                ' under 0.
                Capture_CANID = Convert.ToInt32(CANID_Str, 16)
            Catch ex As Exception
                MessageBox.Show("You must input CAN ID in hex")
                Capture_CANID = -1
                Exit Sub
            End Try

            If Extended = &H40000000 Then
                If Capture_CANID > &H1FFFFFFF OrElse Capture_CANID < 0 Then
                    MessageBox.Show("Cappure extended CAN ID in hex must be 0x to 1FFFFFFFx")
                    Capture_CANID = -1
                    Exit Sub
                End If
                ' A zero mask means none has been entered yet, so all 29 bits are offered by
                ' default. The And removes the extended flag that a previous extended mask still
                ' carries.
                If Capture_Mask = 0 Then
                    Capture_Mask = &H1FFFFFFF
                End If
                CaptureCANID_Input = (Capture_Mask And &H1FFFFFFF).ToString("X")
                MaskCANID_Input = InputBox("Please input Hex CAN BUS ID Mask for CAN BUS ID you want to capture (bit value 0 means don't care):", "Capture CAN ID Mask", CaptureCANID_Input)
            Else
                If Capture_CANID > &H7FF OrElse Capture_CANID < 0 Then
                    MessageBox.Show("Cappure standard CAN ID in hex must be 0 to 7FF")
                    Capture_CANID = -1
                    Exit Sub
                End If
                ' A previous mask may carry the extended flag or more than 11 bits, so it is
                ' clamped to 7FF. For example, &H5FFFFFFF is offered as "7FF".
                If Capture_Mask >= &H7FF Then
                    Capture_Mask = &H7FF
                End If
                If Capture_Mask = 0 Then
                    Capture_Mask = &H7FF
                End If
                CaptureCANID_Input = (Capture_Mask).ToString("X")
                MaskCANID_Input = InputBox("Please input Hex CAN BUS ID Mask for CAN BUS ID you want to capture (bit value 0 means don't care):", "Capture CAN ID Mask", CaptureCANID_Input)
            End If

            Try
                ' Any reply that does not parse as hex is rejected. This includes a reply with the
                ' "x" suffix, because the mask never takes one.
                Mask = Convert.ToInt32(MaskCANID_Input, 16)
            Catch ex As Exception
                MessageBox.Show("You must input CAN ID Mask in hex, and don't have suffix 'x' ")
                Capture_CANID = -1
                Exit Sub
            End Try
            If Extended = &H40000000 Then
                If Mask > &H1FFFFFFF OrElse Mask < 0 Then
                    MessageBox.Show("Cappure extended CAN ID Mask in hex must be 0 to 1FFFFFFF")
                    Capture_CANID = -1
                    Exit Sub
                End If
            Else
                If Mask > &H7FF OrElse Mask < 0 Then
                    MessageBox.Show("Cappure standard CAN ID Mask in hex must be 0 to 7FF")
                    Capture_CANID = -1
                    Exit Sub
                End If
            End If
            ' The flag bit &H40000000 marks a filter as extended, both here and in Capture_CANID.
            ' Since Mask is at most 1FFFFFFF, adding the flag equals a bitwise Or. For example, mask
            ' 1FFFFFFF becomes 5FFFFFFF.
            Capture_Mask = Mask + Extended
            CaptureCANIDToolStripMenuItem.Checked = True

            ' The same flag is added to the ID as to the mask. For example, ID "18FEF100x" is
            ' stored as &H58FEF100. Keeping it in Capture_CANID_old lets the next prompt rebuild
            ' "18FEF100x".
            Capture_CANID = Capture_CANID + Extended
            Capture_CANID_old = Capture_CANID

        Else
            ' Capture_Mask is kept, so the next capture offers the same mask again.
            CaptureCANIDToolStripMenuItem.Checked = False
            Capture_CANID = -1
        End If
    End Sub
#End Region

#Region "Variable load and Save"

    ''' <summary>
    ''' This serializable settings record is one of the types ConfigFileBinder accepts, so a config
    ''' file can hold it. Renaming it or moving it changes its FullName, and then files written
    ''' before the change are refused.
    ''' </summary>
    <Serializable()>
    Structure VariableConfigDate
        Dim Protocol As Byte
        Dim ID_DisplayInDecimal As Boolean
        Dim Data_DisplayInDecimal As Boolean
        Dim TerminationON As Boolean
        Dim CANBaudRate As UInteger
        Dim ComPortNumber As String
        Dim LogFile As String
        Dim EnableLogFile As Boolean
        Dim captureCANID As Integer
        Dim captureMask As Integer
    End Structure

    ''' <summary>
    ''' Lets a config file's formatter build only the records below and VariableConfigDate, so a
    ''' file that names any other type is refused instead of read.
    ''' </summary>
    Private Class ConfigFileBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' The type is matched only by its full name, and assemblyName is ignored. Each listed
        ''' record and its one-dimensional array type are accepted. For example, an array of
        ''' TransmitOnceCANOpen resolves to that array type. Any other name throws, which stops
        ''' reading the file.
        ''' </summary>
        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            For Each t As Type In {GetType(VariableConfigDate), GetType(TransmitOnceJ1939), GetType(TransmitOnceCANOpen), GetType(TransmitOnceNoProtocol), GetType(TransmitPriodJ1939), GetType(TransmitPriodCANOpen), GetType(TransmitPriodNoProtocol)}
                If t.FullName = typeName Then Return t
                If t.MakeArrayType().FullName = typeName Then Return t.MakeArrayType()
            Next
            Throw New System.Runtime.Serialization.SerializationException("A config file can't hold " & typeName)
        End Function
    End Class
#End Region

#Region "Transmit Once"
    ''' <summary>
    ''' This is a serializable record of one J1939 transmit-once row. The binder accepts it and its
    ''' array, so its full name and field layout must stay stable for saved files to keep loading.
    ''' </summary>
    <Serializable()> _
    Structure TransmitOnceJ1939
        Dim PGN As Integer
        Dim PS As Int16
        Dim SA As Int16
        Dim Pri_index As Byte
        Dim Res As SByte
        Dim Page As SByte
        Dim dlc_index As Byte
        Dim D1 As Int16
        Dim D2 As Int16
        Dim D3 As Int16
        Dim D4 As Int16
        Dim D5 As Int16
        Dim D6 As Int16
        Dim D7 As Int16
        Dim D8 As Int16
    End Structure

    ''' <summary>
    ''' This is a serializable record of one CANOpen transmit-once row. Besides the node and data
    ''' bytes, it holds a SpecialCOBID switch with its own COBID value and an RTR flag.
    ''' </summary>
    <Serializable()>
    Structure TransmitOnceCANOpen
        Dim ObjIDtype_index As Byte
        Dim Node_ID As Int16
        Dim dlc_index As Byte
        Dim D1 As Int16
        Dim D2 As Int16
        Dim D3 As Int16
        Dim D4 As Int16
        Dim D5 As Int16
        Dim D6 As Int16
        Dim D7 As Int16
        Dim D8 As Int16
        Dim SpecialCOBID As Boolean
        Dim COBID As Int16
        Dim RTR As Boolean
    End Structure

    ''' <summary>
    ''' This is a serializable record of one transmit-once row with no protocol. It holds a raw
    ''' CANID, a separate extend flag rather than the &amp;H40000000 bit used for capture, data
    ''' bytes and RTR.
    ''' </summary>
    <Serializable()>
    Structure TransmitOnceNoProtocol
        Dim CANID As Integer
        Dim extend As Boolean
        Dim dlc_index As Byte
        Dim D1 As Int16
        Dim D2 As Int16
        Dim D3 As Int16
        Dim D4 As Int16
        Dim D5 As Int16
        Dim D6 As Int16
        Dim D7 As Int16
        Dim D8 As Int16
        Dim RTR As Boolean
    End Structure
#End Region

#Region "TransmitPeriod"

    ''' <summary>
    ''' This is the periodic form of the J1939 row. It adds mode, start position and byte-quantity
    ''' indexes, a Periods string and a Sync flag to the transmit-once fields.
    ''' </summary>
    <Serializable()> _
    Structure TransmitPriodJ1939
        Dim PGN As Integer
        Dim PS As Int16
        Dim SA As Int16
        Dim Pri_index As Byte
        Dim Res As SByte
        Dim Page As SByte
        Dim dlc_index As Byte
        Dim mode_index As Byte
        Dim startPos_index As Byte
        Dim ByteQty_index As Byte
        Dim D1 As Int16
        Dim D2 As Int16
        Dim D3 As Int16
        Dim D4 As Int16
        Dim D5 As Int16
        Dim D6 As Int16
        Dim D7 As Int16
        Dim D8 As Int16
        Dim Periods As String
        Dim Sync As Boolean
    End Structure

    ''' <summary>
    ''' This is the periodic form of the CANOpen row. It holds the same extra periodic fields, with
    ''' SpecialCOBID and COBID moved to the end.
    ''' </summary>
    <Serializable()> _
    Structure TransmitPriodCANOpen
        Dim ObjIDtype_index As Byte
        Dim Node_ID As Int16
        Dim dlc_index As Byte
        Dim mode_index As Byte
        Dim startPos_index As Byte
        Dim ByteQty_index As Byte
        Dim D1 As Int16
        Dim D2 As Int16
        Dim D3 As Int16
        Dim D4 As Int16
        Dim D5 As Int16
        Dim D6 As Int16
        Dim D7 As Int16
        Dim D8 As Int16
        Dim Periods As String
        Dim Sync As Boolean
        Dim SpecialCOBID As Boolean
        Dim COBID As Int16
    End Structure

    ''' <summary>
    ''' This is the periodic form of the no-protocol row. It keeps CANID and extend alongside the
    ''' periodic fields.
    ''' </summary>
    <Serializable()> _
    Structure TransmitPriodNoProtocol
        Dim CANID As Integer
        Dim extend As Boolean
        Dim dlc_index As Byte
        Dim mode_index As Byte
        Dim startPos_index As Byte
        Dim ByteQty_index As Byte
        Dim D1 As Int16
        Dim D2 As Int16
        Dim D3 As Int16
        Dim D4 As Int16
        Dim D5 As Int16
        Dim D6 As Int16
        Dim D7 As Int16
        Dim D8 As Int16
        Dim Periods As String
        Dim Sync As Boolean
    End Structure
#End Region

#Region "Common Function"
    ''' <summary>
    ''' A delegate of this shape can be passed to Control.Invoke, so a status strip label's back
    ''' color can be set on the thread that owns the form.
    ''' </summary>
    Public Delegate Sub setStatusStripLabelBackColor_Delegate(ByVal StatusStrip As StatusStrip, ByVal name As String, ByVal color As Color)

#End Region

End Class
