Partial Public Class frmTransmitPeriodCANOpen
    Inherits System.Windows.Forms.Form

    ''' <summary>Mode list index 0 (Increment), 1 (Decrement), 2 (Manual) gives the adapter's mode byte 1, 2, 0.</summary>
    Private Shared ReadOnly ModeBytes() As Byte = {1, 2, 0}

    ''' <summary>
    ''' Reads a number in hex (an optional 0x prefix) or decimal. False when the text is empty, not a
    ''' number or above max.
    ''' </summary>
    Private Function parseNumber(ByVal text As String, ByVal hex As Boolean, ByVal max As UInt32, ByRef value As UInt32) As Boolean
        Try
            If hex Then
                value = Convert.ToUInt32(Trim(text), 16)
            Else
                value = Convert.ToUInt32(Trim(text))
            End If
        Catch ex As Exception
            Return False
        End Try
        Return value <= max
    End Function

    Private Function showNumber(ByVal value As UInt32, ByVal hex As Boolean, ByVal digits As String) As String
        If hex Then Return "0x" + value.ToString(digits)
        Return Convert.ToString(value)
    End Function

    ''' <summary>
    ''' The node ID must be 0 to 127, and not 0 for a type that has one. A bad node ID turns yellow
    ''' and is reported with frmTransmitOnceCANOpen's messages.
    ''' </summary>
    Private Function checkNodeID(ByVal row As Integer) As Boolean
        Dim node As UInt32
        Dim type As Integer = cmbObjType(row).SelectedIndex
        Dim message As String = ""
        If Not hasNodeID(type) Then Return True
        If Not parseNumber(txtNodeID(row).Text, IDUseHex, 127, node) Then
            message = "Node ID must be 0 or 1 to 127"
        ElseIf node = 0 Then
            Select Case type
                Case 2, 13, 14
                    message = "Node ID cannot be 0 for SDO and Emergency"
                Case 3 To 6
                    message = "Node ID cannot be 0 for Default TPDO"
                Case 8 To 11
                    message = "Node ID cannot be 0 for Default RPDO"
                Case Else
                    message = "Node ID cannot be 0 for PDOx"
            End Select
        End If
        If message <> "" Then
            txtNodeID(row).BackColor = Color.Yellow
            MsgBox(message, MsgBoxStyle.Critical, "Node ID input error")
            Return False
        End If
        txtNodeID(row).BackColor = SystemColors.Window
        Return True
    End Function

    ''' <summary>
    ''' Checks the COB-ID (11 bits, 0 for NMT only) and every data box a Manual value covers,
    ''' wherever it lies in the row. Bad fields turn yellow.
    ''' </summary>
    Private Function verifyRowHEXDecimal(ByVal row As Integer) As Boolean
        Dim value As UInt32
        Dim valid As Boolean = True
        If parseNumber(txtCOBID(row).Text, IDUseHex, 2047, value) AndAlso (value <> 0 OrElse cmbObjType(row).SelectedIndex = 0) Then
            txtCOBID(row).BackColor = SystemColors.Window
        Else
            txtCOBID(row).BackColor = Color.Yellow
            valid = False
        End If
        For k As Integer = 0 To 7
            If txtData(row, k).Enabled Then
                If parseNumber(txtData(row, k).Text, DataUseHex, 255, value) Then
                    txtData(row, k).BackColor = SystemColors.Window
                Else
                    txtData(row, k).BackColor = Color.Yellow
                    valid = False
                End If
            End If
        Next
        Return valid
    End Function

    ''' <summary>Checks one row's node ID, COB-ID, data and period, showing a message at the first fault.</summary>
    Private Function checkRow(ByVal row As Integer) As Boolean
        Dim period As UInt32
        If Not checkNodeID(row) Then Return False
        If Not verifyRowHEXDecimal(row) Then
            MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in CAN ID and Data Input")
            Return False
        End If
        If Not parseNumber(txtPeriod(row).Text, False, 65535, period) OrElse period < 5 Then
            txtPeriod(row).BackColor = Color.Yellow
            MsgBox("Periods value (in yellow color) are invalid, it must be 5 to 65535", MsgBoxStyle.Critical, "Error in periods Data Input")
            Return False
        End If
        txtPeriod(row).BackColor = SystemColors.Window
        Return True
    End Function

    ''' <summary>
    ''' The Manual value of a row: its covered bytes with the start position least significant, so
    ''' D2 = 34 and D3 = 12 (hex) from start position 2 give 1234 hex. Other modes give 0.
    ''' </summary>
    Private Function rowValue(ByVal row As Integer) As UInt64
        Dim value As UInt64 = 0
        Dim data As UInt32
        Dim start As Integer = cmbStartPos(row).SelectedIndex
        If cmbMode(row).SelectedIndex <> 2 Then Return 0
        For k As Integer = start + ByteWidths(cmbByteQTY(row).SelectedIndex) - 1 To start Step -1
            parseNumber(txtData(row, k).Text, DataUseHex, 255, data)
            value = (value << 8) + data
        Next
        Return value
    End Function

    ''' <summary>
    ''' Fills the arrays with one entry per used row, packed in row order. Returns False after
    ''' showing a message when a row is invalid or two rows share a COB-ID. On success the
    ''' CANopen trace's tables of TPDOx, RPDOx and SYNC COB-IDs are filled from those rows, in
    ''' the format of frmTransmitOnceCANOpen's: COB-ID in bits 0-15, node ID in bits 16-23 and
    ''' one spare last slot.
    ''' </summary>
    Public Function getConfig(ByRef TXwatchDogQTY As Byte, ByRef ID() As UInt32, ByRef DLC() As Byte, ByRef Mode() As Byte,
                              ByRef StartNo() As Byte,
                              ByRef ByteQTY() As Byte,
                              ByRef WDValue() As UInt64, ByRef Periods() As UInt16) As Boolean
        Dim used As New List(Of Integer)
        Dim TPDOx As New List(Of UInt32), RPDOx As New List(Of UInt32), SYNC As New List(Of UInt32)
        Dim cobid, node, period As UInt32

        For row As Integer = 0 To 7
            If Trim(txtPeriod(row).Text) <> "" Then
                If Not checkRow(row) Then Return False
                used.Add(row)
            End If
        Next

        Dim n As Integer = used.Count
        ReDim ID(n - 1), DLC(n - 1), Mode(n - 1), StartNo(n - 1), ByteQTY(n - 1), WDValue(n - 1), Periods(n - 1)
        For i As Integer = 0 To n - 1
            Dim row As Integer = used(i)
            parseNumber(txtCOBID(row).Text, IDUseHex, 2047, cobid)
            parseNumber(txtNodeID(row).Text, IDUseHex, 127, node)
            parseNumber(txtPeriod(row).Text, False, 65535, period)
            For j As Integer = 0 To i - 1
                If (ID(j) And &H7FFUI) = cobid Then
                    txtCOBID(used(j)).BackColor = Color.Yellow
                    txtCOBID(row).BackColor = Color.Yellow
                    MsgBox("CAN ID must be different!, Plaese check CAN ID in yellow color", MsgBoxStyle.Critical, "CAN ID Input error")
                    TXwatchDogQTY = 0
                    Return False
                End If
            Next
            ' The sync box adds &H20000000.
            ID(i) = cobid + If(chkSync(row).Checked, &H20000000UI, 0UI)
            DLC(i) = cmbDLC(row).SelectedIndex + 1
            Mode(i) = ModeBytes(cmbMode(row).SelectedIndex)
            StartNo(i) = cmbStartPos(row).SelectedIndex + 1
            ByteQTY(i) = ByteWidths(cmbByteQTY(row).SelectedIndex)
            WDValue(i) = rowValue(row)
            Periods(i) = period
            Select Case cmbObjType(row).SelectedIndex
                Case 7
                    TPDOx.Add(cobid + (node << 16))
                Case 12
                    RPDOx.Add(cobid + (node << 16))
                Case 15
                    SYNC.Add(cobid + (node << 16))
            End Select
        Next
        TXwatchDogQTY = n

        TPDOx.Add(0)
        RPDOx.Add(0)
        SYNC.Add(0)
        frmMain.CANOpenTPDOx_FromPeriods = TPDOx.ToArray()
        frmMain.CANOpenRPDOx_FromPeriods = RPDOx.ToArray()
        frmMain.CANOpenSYNC = SYNC.ToArray()
        Return True
    End Function

    ''' <summary>
    ''' The Update button of a Manual row: checks the row and raises SentTxWatchdogValue with its
    ''' value and its position among the used rows.
    ''' </summary>
    Private Sub Send_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        Dim position As Integer = 0
        If Not checkRow(row) Then Exit Sub
        For t As Integer = 0 To row - 1
            If Trim(txtPeriod(t).Text) <> "" Then position += 1
        Next
        RaiseEvent SentTxWatchdogValue(position, rowValue(row))
    End Sub

    ''' <summary>
    ''' Rewrites the node IDs and COB-IDs, and the data boxes a Manual value covers, from the stored
    ''' bases into the requested ones. A box that fails is left as typed and turned yellow; one
    ''' message reports all failures.
    ''' </summary>
    Public Sub setHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean)
        Dim valid As Boolean = True
        For row As Integer = 0 To 7
            If IDUseHex <> CANIDUseHexParameter Then
                valid = convertBox(txtNodeID(row), IDUseHex, CANIDUseHexParameter, 255, "X2") And valid
                valid = convertBox(txtCOBID(row), IDUseHex, CANIDUseHexParameter, 2047, "X") And valid
            End If
            If DataUseHex <> DataUseHexParameter Then
                For k As Integer = 0 To 7
                    If txtData(row, k).Enabled Then valid = convertBox(txtData(row, k), DataUseHex, DataUseHexParameter, 255, "X2") And valid
                Next
            End If
        Next
        IDUseHex = CANIDUseHexParameter
        DataUseHex = DataUseHexParameter
        ' A node rewritten above reshowed its COB-ID in the old base.
        For row As Integer = 0 To 7
            showCOBID(row)
        Next
        If Not valid Then
            MsgBox("some data format or values (in yellow color) are invalid", MsgBoxStyle.Critical, "Error in Data or COB ID Input")
        End If
    End Sub

    Private Function convertBox(ByVal box As TextBox, ByVal fromHex As Boolean, ByVal toHex As Boolean, ByVal max As UInt32, ByVal digits As String) As Boolean
        Dim value As UInt32
        If Trim(box.Text) = "" Then Return True
        If Not parseNumber(box.Text, fromHex, max, value) Then
            box.BackColor = Color.Yellow
            Return False
        End If
        box.BackColor = SystemColors.Window
        box.Text = showNumber(value, toHex, digits)
        Return True
    End Function
End Class
