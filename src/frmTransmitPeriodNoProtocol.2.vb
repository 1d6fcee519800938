' Edits eight rows of periodic CAN frame settings, each row a set of text boxes, combo boxes, a
' sync checkbox and a hidden button that the constructor creates and places into the tloData table
' layout. The rows are kept between openings of the form in
' frmMain.TransmitPriodNoProtocol_closedWin_Value: Load copies each stored entry into its row, and
' FormClosed parses the row text back into the same entry. IDUseHex and DataUseHex are fixed by
' the constructor and used by both Load and FormClosed, so text written as hex or decimal is read
' back the same way. An ID or data byte of -1 in the stored array stands for an empty or rejected
' field.
Option Explicit On

Partial Public Class frmTransmitPeriodNoProtocol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control array has upper bound 7, so it holds eight rows; element k of every array
    ''' belongs to row k. The constructor also stores k in each control's Name, so a handler shared
    ''' by all rows can find its row from the sender.
    ''' </summary>
    Private txtCANID(7) As TextBox
    Private txtData1(7) As TextBox
    Private txtData2(7) As TextBox
    Private txtData3(7) As TextBox
    Private txtData4(7) As TextBox
    Private txtData5(7) As TextBox
    Private txtData6(7) As TextBox
    Private txtData7(7) As TextBox
    Private txtData8(7) As TextBox
    Private cmbDLC(7) As ComboBox
    Private cmbMode(7) As ComboBox
    Private cmbStartPos(7) As ComboBox
    Private cmbByteQTY(7) As ComboBox
    Private txtPeriod(7) As TextBox
    Private chkSync(7) As CheckBox
    Private btnCMD(7) As Button

    ''' <summary>
    ''' Both flags are set by the constructor and must not change while the form is open, because
    ''' closing parses text with the same base that Load used to write it.
    ''' </summary>
    Private IDUseHex As Boolean = True
    Private DataUseHex As Boolean = True

    Private RUNing As Boolean = False

    ''' <summary>
    ''' Runs once for every row, storing the ID, extended flag, combo indexes, period text, sync
    ''' state and eight data bytes. Each GoTo jumps past the rest of one field once a fallback value
    ''' has been stored, so every path through a row still reaches DATA_Set and the data bytes.
    ''' </summary>
    Private Sub frmTransmitPeriodNoProtocol_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim tmpstr As String
        Dim tmpid As UInt32
        'CANID
        For k As Integer = 0 To 7
            ' Surrounding spaces are trimmed. An empty ID is stored as -1 with a standard frame
            ' flag.
            tmpstr = Trim(txtCANID(k).Text)
            If tmpstr.Length = 0 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = -1
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = False
                GoTo DATA_Set
            End If
            ' A trailing x or X marks an extended ID and is stripped before parsing. In hex mode a
            ' stored extended ID 291 reopens as "0x123x". Stripping leaves "0x123", and
            ' Convert.ToUInt32 with base 16 accepts the 0x prefix and returns 291.
            If tmpstr(tmpstr.Length - 1) = "x"c OrElse tmpstr(tmpstr.Length - 1) = "X"c Then
                tmpstr = tmpstr.Substring(0, tmpstr.Length - 1)
                ' A lone "x" keeps the extended flag with ID -1, so the box reopens as "x" rather
                ' than empty.
                If tmpstr.Length = 0 Then
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = -1
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = True
                    GoTo DATA_Set
                End If
                Try
                    If IDUseHex Then
                        tmpid = Convert.ToUInt32(tmpstr, 16)
                    Else
                        tmpid = Convert.ToUInt32(tmpstr)
                    End If
                    ' Extended IDs are limited to 29 bits. &H1FFFFFFF is 536870911, so hex
                    ' "20000000x" is stored as -1.
                    If tmpid > &H1FFFFFFF Then
                        frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = -1
                        frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = True
                        GoTo DATA_Set
                    End If
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = -1
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = True
                    GoTo DATA_Set
                End Try
                ' The range check above keeps tmpid within Integer range, so CInt cannot overflow
                ' here.
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = CInt(tmpid)
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = True
            Else
                Try
                    If IDUseHex Then
                        tmpid = Convert.ToUInt32(tmpstr, 16)
                    Else
                        tmpid = Convert.ToUInt32(tmpstr)
                    End If
                    ' Standard IDs are limited to 11 bits. In hex mode "7FF" gives 2047 and is
                    ' kept, while "800" gives 2048 and is stored as -1.
                    If tmpid > 2047 Then
                        frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = -1
                        frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = False
                        GoTo DATA_Set
                    End If
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = -1
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = False
                    GoTo DATA_Set
                End Try
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).CANID = CInt(tmpid)
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).extend = False
            End If

DATA_Set:
            ' The combo indexes, period and sync state are saved whatever happened to the ID,
            ' because every ID path ends at this label.
            frmMain.TransmitPriodNoProtocol_closedWin_Value(k).dlc_index = cmbDLC(k).SelectedIndex
            frmMain.TransmitPriodNoProtocol_closedWin_Value(k).startPos_index = cmbStartPos(k).SelectedIndex
            frmMain.TransmitPriodNoProtocol_closedWin_Value(k).ByteQty_index = cmbByteQTY(k).SelectedIndex
            frmMain.TransmitPriodNoProtocol_closedWin_Value(k).mode_index = cmbMode(k).SelectedIndex
            ' The period is kept as raw text and is not checked here.
            frmMain.TransmitPriodNoProtocol_closedWin_Value(k).Periods = txtPeriod(k).Text
            frmMain.TransmitPriodNoProtocol_closedWin_Value(k).Sync = chkSync(k).Checked

            ' The eight data bytes use one pattern. The text is parsed in the base chosen by
            ' DataUseHex, and a parse error is stored as -1. Empty text also throws in
            ' Convert.ToUInt32, so an empty box gives -1 too. Any value above 255 becomes -1 as
            ' well.
            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData1(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D1 = -1
                    GoTo D1_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData1(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D1 = -1
                    GoTo D1_Set
                End Try
            End If
            ' tmpid holds this byte's value only because both Catch branches jump past this check.
            ' In hex mode "FF" gives 255 and is kept, while "100" gives 256 and is stored as -1.
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D1 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D1 = tmpid
            End If
' Second data byte, handled with the same base, the same fallback and the same 255 limit as the
' first.
D1_Set:
            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData2(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D2 = -1
                    GoTo D2_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData2(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D2 = -1
                    GoTo D2_Set
                End Try
            End If
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D2 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D2 = tmpid
            End If
D2_Set:
            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData3(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D3 = -1
                    GoTo D3_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData3(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D3 = -1
                    GoTo D3_Set
                End Try
            End If
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D3 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D3 = tmpid
            End If
' Fourth byte. Like every byte, its fallback is independent, so one bad byte does not affect its
' neighbours in the row.
D3_Set:
            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData4(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D4 = -1
                    GoTo D4_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData4(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D4 = -1
                    GoTo D4_Set
                End Try
            End If
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D4 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D4 = tmpid
            End If
D4_Set:

            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData5(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D5 = -1
                    GoTo D5_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData5(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D5 = -1
                    GoTo D5_Set
                End Try
            End If
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D5 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D5 = tmpid
            End If
' Sixth byte, with the same -1 rule for unparsable or over-range text.
D5_Set:

            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData6(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D6 = -1
                    GoTo D6_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData6(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D6 = -1
                    GoTo D6_Set
                End Try
            End If
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D6 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D6 = tmpid
            End If
D6_Set:

            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData7(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D7 = -1
                    GoTo D7_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData7(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D7 = -1
                    GoTo D7_Set
                End Try
            End If
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D7 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D7 = tmpid
            End If
' Eighth and last byte of the row.
D7_Set:
            If DataUseHex Then
                Try
                    tmpid = Convert.ToUInt32(txtData8(k).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D8 = -1
                    GoTo D8_Set
                End Try
            Else
                Try
                    tmpid = Convert.ToUInt32(txtData8(k).Text)
                Catch ex As Exception
                    frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D8 = -1
                    GoTo D8_Set
                End Try
            End If
            If tmpid > 255 Then
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D8 = -1
            Else
                frmMain.TransmitPriodNoProtocol_closedWin_Value(k).D8 = tmpid
            End If
' The row is complete here, and control falls through to the next row.
D8_Set:

        Next

    End Sub

    ''' <summary>
    ''' Restores every row from the stored array after the constructor has built the controls. Text
    ''' is written in the same format that FormClosed parses.
    ''' </summary>
    Private Sub frmTransmitPeriodNoProtocol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The tooltip states the suffix rule that FormClosed uses to decide between standard and
        ' extended IDs.
        ToolTip1.SetToolTip(txtCANID(0), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(1), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(2), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(3), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(4), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(5), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(6), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(7), "Extend ID by using suffix x")

        For t As Integer = 0 To 7
            ' A stored -1 shows as an empty box, which FormClosed turns back into -1.
            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).CANID = -1 Then
                txtCANID(t).Text = ""
            Else
                If IDUseHex Then
                    ' In hex mode the ID gets a "0x" prefix with uppercase digits, so 291 shows as
                    ' "0x123". Base-16 parsing on close accepts that prefix, so the text
                    ' round-trips.
                    txtCANID(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).CANID.ToString("X")
                Else
                    txtCANID(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).CANID)
                End If
            End If
            ' The suffix is appended even when the ID is -1, so a rejected extended ID reopens as
            ' "x" and stays extended.
            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).extend Then
                txtCANID(t).Text = txtCANID(t).Text & "x"
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D1 = -1 Then
                txtData1(t).Text = ""
            Else
                If DataUseHex Then
                    ' X2 pads to two digits, so 10 shows as "0x0A".
                    txtData1(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D1.ToString("X2")
                Else
                    txtData1(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D1)
                End If
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D2 = -1 Then
                txtData2(t).Text = ""
            Else
                If DataUseHex Then
                    txtData2(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D2.ToString("X2")
                Else
                    txtData2(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D2)
                End If
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D3 = -1 Then
                txtData3(t).Text = ""
            Else
                If DataUseHex Then
                    txtData3(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D3.ToString("X2")
                Else
                    txtData3(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D3)
                End If
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D4 = -1 Then
                txtData4(t).Text = ""
            Else
                If DataUseHex Then
                    txtData4(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D4.ToString("X2")
                Else
                    txtData4(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D4)
                End If
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D5 = -1 Then
                txtData5(t).Text = ""
            Else
                If DataUseHex Then
                    txtData5(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D5.ToString("X2")
                Else
                    txtData5(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D5)
                End If
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D6 = -1 Then
                txtData6(t).Text = ""
            Else
                If DataUseHex Then
                    txtData6(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D6.ToString("X2")
                Else
                    txtData6(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D6)
                End If
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D7 = -1 Then
                txtData7(t).Text = ""
            Else
                If DataUseHex Then
                    txtData7(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D7.ToString("X2")
                Else
                    txtData7(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D7)
                End If
            End If

            If frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D8 = -1 Then
                txtData8(t).Text = ""
            Else
                If DataUseHex Then
                    txtData8(t).Text = "0x" & frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D8.ToString("X2")
                Else
                    txtData8(t).Text = Convert.ToString(frmMain.TransmitPriodNoProtocol_closedWin_Value(t).D8)
                End If
            End If

            ' The handlers attached in the constructor are already active, so assigning these
            ' indexes raises their SelectedIndexChanged events.
            cmbMode(t).SelectedIndex = frmMain.TransmitPriodNoProtocol_closedWin_Value(t).mode_index
            cmbDLC(t).SelectedIndex = frmMain.TransmitPriodNoProtocol_closedWin_Value(t).dlc_index
            cmbStartPos(t).SelectedIndex = frmMain.TransmitPriodNoProtocol_closedWin_Value(t).startPos_index
            cmbByteQTY(t).SelectedIndex = frmMain.TransmitPriodNoProtocol_closedWin_Value(t).ByteQty_index
            chkSync(t).Checked = frmMain.TransmitPriodNoProtocol_closedWin_Value(t).Sync
            txtPeriod(t).Text = frmMain.TransmitPriodNoProtocol_closedWin_Value(t).Periods
        Next
    End Sub

    ''' <summary>
    ''' Builds all eight rows in code before the form is shown. The hex flags must be set here
    ''' because Load and FormClosed read them.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.IDUseHex = IDusedHex
        Me.DataUseHex = DataUsedHex
        Me.Text = "Transmit periodically with CAN BUS"
        For i As Integer = 0 To 7
            txtCANID(i) = New TextBox()
            ' The integer row number is converted to the string "0" through "7". The handlers
            ' later convert the Name back to the row number.
            txtCANID(i).Name = i
            AddHandler txtCANID(i).TextChanged, AddressOf txtID_TextChanged

            txtData1(i) = New TextBox()
            txtData2(i) = New TextBox()
            txtData3(i) = New TextBox()
            txtData4(i) = New TextBox()
            txtData5(i) = New TextBox()
            txtData6(i) = New TextBox()
            txtData7(i) = New TextBox()
            txtData8(i) = New TextBox()
            txtPeriod(i) = New TextBox()

            ' Table columns per row: 0 ID, 1 DLC, 2 mode, 3 start position, 4 byte quantity, 5 to
            ' 12 data bytes 1 to 8, 13 period, 14 sync, 15 button.
            tloData.Controls.Add(txtCANID(i), 0, i)
            tloData.Controls.Add(txtData1(i), 5, i)
            tloData.Controls.Add(txtData2(i), 6, i)
            tloData.Controls.Add(txtData3(i), 7, i)
            tloData.Controls.Add(txtData4(i), 8, i)
            tloData.Controls.Add(txtData5(i), 9, i)
            tloData.Controls.Add(txtData6(i), 10, i)
            tloData.Controls.Add(txtData7(i), 11, i)
            tloData.Controls.Add(txtData8(i), 12, i)
            tloData.Controls.Add(txtPeriod(i), 13, i)

            cmbDLC(i) = New ComboBox()
            cmbMode(i) = New ComboBox()
            cmbStartPos(i) = New ComboBox()
            cmbByteQTY(i) = New ComboBox()
            btnCMD(i) = New Button()
            cmbDLC(i).DropDownStyle = ComboBoxStyle.DropDownList
            cmbMode(i).DropDownStyle = ComboBoxStyle.DropDownList
            cmbStartPos(i).DropDownStyle = ComboBoxStyle.DropDownList
            cmbByteQTY(i).DropDownStyle = ComboBoxStyle.DropDownList

            cmbDLC(i).Items.Clear()
            ' The items are 1 to 8, so the selected index is the DLC minus one. Index 7 means
            ' eight bytes.
            For t As Integer = 1 To 8
                cmbDLC(i).Items.Add(t)
            Next
            ' The default is chosen before AddHandler, so building the row does not raise
            ' cmbDLC_SelectedIndexChanged.
            cmbDLC(i).SelectedIndex = 7
            cmbDLC(i).Name = i
            tloData.Controls.Add(cmbDLC(i), 1, i)
            AddHandler cmbDLC(i).SelectedIndexChanged, AddressOf cmbDLC_SelectedIndexChanged

            cmbMode(i).Items.Clear()
            cmbMode(i).Items.Add("Increment")
            cmbMode(i).Items.Add("Derement")
            cmbMode(i).Items.Add("Manual")
            cmbMode(i).Name = i
            ' Increment is chosen by default before the handler is attached, so no event fires
            ' while the row is built.
            cmbMode(i).SelectedIndex = 0
            tloData.Controls.Add(cmbMode(i), 2, i)
            AddHandler cmbMode(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged

            cmbStartPos(i).Items.Clear()
            For t As Integer = 1 To 8
                cmbStartPos(i).Items.Add(t)
            Next
            cmbStartPos(i).SelectedIndex = 0
            cmbStartPos(i).Name = i
            AddHandler cmbStartPos(i).SelectedIndexChanged, AddressOf StartPos_SelectedIndexChanged
            tloData.Controls.Add(cmbStartPos(i), 3, i)

            ' The only quantities offered are 1, 2, 4 and 8, so a saved index of 2 means 4 bytes,
            ' not 3.
            cmbByteQTY(i).Items.Clear()
            cmbByteQTY(i).Items.Add(1)
            cmbByteQTY(i).Items.Add(2)
            cmbByteQTY(i).Items.Add(4)
            cmbByteQTY(i).Items.Add(8)
            cmbByteQTY(i).SelectedIndex = 0
            cmbByteQTY(i).Name = i
            tloData.Controls.Add(cmbByteQTY(i), 4, i)
            ' Byte quantity changes go to the same handler as mode changes.
            AddHandler cmbByteQTY(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged

            chkSync(i) = New CheckBox
            ' The checkbox is cleared before its handler is attached, so no event fires during
            ' construction.
            chkSync(i).Checked = False
            chkSync(i).Name = i
            AddHandler chkSync(i).CheckedChanged, AddressOf Sync_CheckedChanged

            tloData.Controls.Add(chkSync(i), 14, i)
            btnCMD(i).Text = "Update"
            btnCMD(i).Name = i
            ' Each row's button starts hidden. Its clicks go to Send_Click with the row number in
            ' Name.
            btnCMD(i).Visible = False
            tloData.Controls.Add(btnCMD(i), 15, i)
            AddHandler btnCMD(i).Click, AddressOf Send_Click

            ' Called once per row, after all of that row's controls have been added and their
            ' handlers attached.
            MakeGreyAndAutoCell(i)

        Next
    End Sub

    ''' <summary>
    ''' Makes the sync checkboxes exclusive: checking one row clears every other row, and clearing a
    ''' box changes nothing. Each cleared box raises this handler again, but it is unchecked by
    ''' then, so the loop does not repeat.
    ''' </summary>
    Private Sub Sync_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Name is read late-bound from sender and its text, such as "3", is converted to the row
        ' number.
        Dim row As Integer = sender.name
        If chkSync(row).Checked Then
            For i As Integer = 0 To 7
                If (i <> row) Then
                    chkSync(i).Checked = False
                End If
            Next
        End If
    End Sub
End Class
