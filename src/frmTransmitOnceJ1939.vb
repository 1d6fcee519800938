''' <summary>
''' Builds ten rows of controls in code for composing J1939 frames. When a row's Send button is
''' clicked, it checks that row, packs PGN, PS, Page, Res, priority and SA into a 29-bit identifier
''' with bit 30 set, and raises SentTransmitDataPacket with the DLC and data. Load fills the rows
''' from frmMain.TransmitOnceJ1939_closedWin_Value, and FormClosed writes them back, with -1 meaning
''' empty or invalid. Leave handlers keep the PGN box and its PF, PS, Res and Page parts in step.
''' IDUseHex and DataUseHex choose the number base, and setHEXDecimal rewrites the shown text when
''' either changes.
''' </summary>
Public Class frmTransmitOnceJ1939

    ' GUI elements
    Dim txtPGN(9) As TextBox ' ID1
    ''' <summary>
    ''' Index i of every array here is one frame row. The constructor creates each control and
    ''' places it at row i of tloData, and handlers find their row through the control's Name, which
    ''' holds i. Priority items are 0 to 7, so SelectedIndex is the priority itself, and Send_Click
    ''' ends up placing it in bits 26 to 28 of the identifier.
    ''' </summary>
    Dim cmbPri(9) As ComboBox ' ID2
    ''' <summary>
    ''' Res box. Send accepts and FormClosed saves only the trimmed text 0 or 1. txtRes_Leave copies
    ''' the value into bit 17 of the PGN box.
    ''' </summary>
    Dim txtRes(9) As TextBox ' ID3
    ''' <summary>
    ''' Page box. It follows the same 0-or-1 rule as Res, and txtPage_Leave copies it into bit 16 of
    ''' the PGN box.
    ''' </summary>
    Dim txtPage(9) As TextBox ' ID4
    ''' <summary>
    ''' PF is never saved on close. Load rebuilds it from bits 8 to 15 of the stored PGN, and
    ''' txtPF_Leave writes it back into those bits of the PGN box. Send_Click does not read this
    ''' box; the identifier takes PF from the PGN text.
    ''' </summary>
    Dim txtPF(9) As TextBox ' ID5
    ''' <summary>
    ''' PS is added to the identifier only when the PGN's low 16 bits are below 0xF000. At or above
    ''' that, the PGN's own low byte serves as PS, and txtPGN_Leave and txtPS_Leave keep the two
    ''' boxes matching.
    ''' </summary>
    Dim txtPS(9) As TextBox ' ID6
    ''' <summary>
    ''' SA gets no Name and no Leave handler. It is checked on send and becomes the lowest byte of
    ''' the identifier.
    ''' </summary>
    Dim txtSA(9) As TextBox ' ID7
    ''' <summary>
    ''' Payload byte boxes 1 to 8. CmbDLC_SelectedIndexChanged hides those beyond the DLC, and
    ''' verifyRowHEXDecimal stops at the first hidden one.
    ''' </summary>
    Dim txtData1(9) As TextBox
    Dim txtData2(9) As TextBox
    Dim txtData3(9) As TextBox
    Dim txtData4(9) As TextBox
    Dim txtData5(9) As TextBox
    Dim txtData6(9) As TextBox
    Dim txtData7(9) As TextBox
    Dim txtData8(9) As TextBox

    ''' <summary>
    ''' DLC items are 1 to 8, so SelectedIndex + 1 is the DLC that Send_Click sends.
    ''' </summary>
    Dim cmbDLC(9) As ComboBox
    ''' <summary>
    ''' One Send button per row. Its Name holds the row index that Send_Click reads back.
    ''' </summary>
    Dim btnCMD(9) As Button

    ' for input and displaying type (decimal or hex)

    Dim IDUseHex As Boolean = True
    ''' <summary>
    ''' IDUseHex sets the base for PGN, PF, PS and SA, and DataUseHex does the same for the eight
    ''' data boxes. After the constructor they change only through setHEXDecimal, which rewrites the
    ''' text first. Every parse in this class picks its base from these flags, so the flags must
    ''' always match the base of the text on screen.
    ''' </summary>
    Dim DataUseHex As Boolean = True


    ' save value of the textboxes to the stored values of the main form if the form is closing
    Private Sub frmTransmitOnceJ1939_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Writes every row back to frmMain so a reopened window shows the same values. Each field
        ' is parsed in the base the boxes currently use. Anything out of range or unparsable is
        ' stored as -1, which Load turns back into an empty box. PF is not stored separately
        ' because it is bits 8 to 15 of the stored PGN.
        Dim strVal As String
        Dim tempUint As UInt32
        For j = 0 To 9
            ' The PGN text is trimmed, so surrounding spaces do not turn it into -1. The base-16
            ' parse accepts the 0x prefix that Load and the Leave handlers write.
            strVal = Trim(txtPGN(j).Text) 'PGN
            If strVal.Length = 0 Then
                frmMain.TransmitOnceJ1939_closedWin_Value(j).PGN = -1
            Else
                Try
                    If IDUseHex Then
                        tempUint = Convert.ToUInt32(strVal, 16)
                    Else
                        tempUint = Convert.ToUInt32(strVal)
                    End If
                    ' Below 0xF000 in the low 16 bits, the low byte is cleared before saving
                    ' because that byte is carried by PS. Example: 0x1EF21 has low bits 0xEF21, so
                    ' 0x1EF00 is stored; 0x1F004 has low bits 0xF004 and is stored whole.
                    If tempUint > &H3FFFFUI Then ' >262143 (&H3FFFF) invalid
                        frmMain.TransmitOnceJ1939_closedWin_Value(j).PGN = -1
                    ElseIf (tempUint And &HFFFFUI) < &HF000UI Then
                        frmMain.TransmitOnceJ1939_closedWin_Value(j).PGN = tempUint And &H3FF00UI
                    Else
                        frmMain.TransmitOnceJ1939_closedWin_Value(j).PGN = tempUint
                    End If
                Catch ex As Exception
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).PGN = -1
                End Try
            End If

            ' Only the exact trimmed texts 0 and 1 are kept. Any other text, such as 01 or 2, is
            ' saved as -1 rather than rejected.
            strVal = Trim(txtRes(j).Text) ' res
            If strVal = "" Then
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Res = -1
            ElseIf strVal = "0" Then
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Res = 0
            ElseIf strVal = "1" Then
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Res = 1
            Else
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Res = -1
            End If

            strVal = Trim(txtPage(j).Text) ' page
            If strVal = "" Then
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Page = -1
            ElseIf strVal = "0" Then
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Page = 0
            ElseIf strVal = "1" Then
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Page = 1
            Else
                frmMain.TransmitOnceJ1939_closedWin_Value(j).Page = -1
            End If

            ' PS and SA go through Convert.ToByte, so a value above 255 throws just like bad text.
            ' Any exception stores -1.
            strVal = Trim(txtPS(j).Text) ' PS
            Try
                If IDUseHex Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).PS = Convert.ToByte(strVal, 16)
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).PS = Convert.ToByte(strVal)
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).PS = -1
            End Try
            strVal = Trim(txtSA(j).Text) ' SA
            Try
                If IDUseHex Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).SA = Convert.ToByte(strVal, 16)
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).SA = Convert.ToByte(strVal)
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).SA = -1
            End Try

            ' The combo indexes are saved as they are, and Load assigns them straight back to
            ' SelectedIndex.
            frmMain.TransmitOnceJ1939_closedWin_Value(j).dlc_index = cmbDLC(j).SelectedIndex
            frmMain.TransmitOnceJ1939_closedWin_Value(j).Pri_index = cmbPri(j).SelectedIndex

            ' assign -1 if invalid or empty
            ' The text is not trimmed here. An empty or unparsable box throws and is saved as -1.
            ' In hex, the "0x" prefix written by Load is accepted.
            Try ' D1
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData1(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData1(j).Text)
                End If
                ' Parsing as UInt32 first lets 256 and above be caught by this range check and
                ' stored as -1, alongside the Catch path for text that does not parse.
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D1 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D1 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D1 = -1
            End Try

            Try ' D2
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData2(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData2(j).Text)
                End If
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D2 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D2 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D2 = -1
            End Try

            Try ' D3
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData3(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData3(j).Text)
                End If
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D3 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D3 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D3 = -1
            End Try

            Try ' D4
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData4(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData4(j).Text)
                End If
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D4 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D4 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D4 = -1
            End Try

            Try ' D5
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData5(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData5(j).Text)
                End If
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D5 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D5 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D5 = -1
            End Try

            Try ' D6
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData6(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData6(j).Text)
                End If
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D6 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D6 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D6 = -1
            End Try

            Try ' D7
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData7(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData7(j).Text)
                End If
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D7 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D7 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D7 = -1
            End Try

            Try ' D8
                If DataUseHex Then
                    tempUint = Convert.ToUInt32(txtData8(j).Text, 16)
                Else
                    tempUint = Convert.ToUInt32(txtData8(j).Text)
                End If
                If tempUint > 255 Then
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D8 = -1
                Else
                    frmMain.TransmitOnceJ1939_closedWin_Value(j).D8 = tempUint
                End If
            Catch ex As Exception
                frmMain.TransmitOnceJ1939_closedWin_Value(j).D8 = -1
            End Try

        Next

    End Sub

    'set the value of the textboxes from the stored values of the main form when loading the GUI
    Private Sub frmTransmitOnceJ1939_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Fills each row from frmMain's stored values, formatting each number in the current base.
        ' Hex is written as 0x plus uppercase digits, padded to two digits for bytes; decimal is
        ' written as plain digits. A stored -1 leaves the box empty.
        For i = 0 To 9

            ' PGN PF PS SA
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).PGN = -1 Then ' set to empty string if -1 (invalid)
                ' Only the PGN box is cleared in this branch. PF, PS and SA are filled only when
                ' the PGN is valid, so a row without a PGN shows no address fields even if PS or
                ' SA was saved.
                txtPGN(i).Text = ""
            Else
                If IDUseHex Then
                    txtPGN(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).PGN.ToString("X")
                    ' PF is bits 8 to 15 of the PGN. Example: a stored PGN of 0x1EF00 shows
                    ' 0x1EF00 in the PGN box and 0xEF in PF.
                    txtPF(i).Text = "0x" + ((frmMain.TransmitOnceJ1939_closedWin_Value(i).PGN >> 8) And &HFF).ToString("X2")

                    ' PS and SA carry their own -1 marker, independent of the PGN, so each can be
                    ' empty while the PGN is filled.
                    If frmMain.TransmitOnceJ1939_closedWin_Value(i).PS <> -1 Then
                        txtPS(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).PS.ToString("X2")
                    Else
                        txtPS(i).Text = ""
                    End If

                    If frmMain.TransmitOnceJ1939_closedWin_Value(i).SA <> -1 Then
                        txtSA(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).SA.ToString("X2")
                    Else
                        txtSA(i).Text = ""
                    End If
                Else
                    ' Decimal mode uses the same PF bit extraction, so 0x1EF00 shows as 126720
                    ' with PF 239.
                    txtPGN(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).PGN)
                    txtPF(i).Text = Convert.ToString((frmMain.TransmitOnceJ1939_closedWin_Value(i).PGN >> 8) And &HFF)

                    If frmMain.TransmitOnceJ1939_closedWin_Value(i).PS <> -1 Then
                        txtPS(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).PS)
                    Else
                        txtPS(i).Text = ""
                    End If

                    If frmMain.TransmitOnceJ1939_closedWin_Value(i).SA <> -1 Then
                        txtSA(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).SA)
                    Else
                        txtSA(i).Text = ""
                    End If
                End If
            End If

            ' other flags
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).Res = -1 Then
                txtRes(i).Text = ""
            Else
                ' Res and Page are assigned as integers, which Visual Basic turns into the text 0
                ' or 1. That matches what FormClosed and verifyRowHEXDecimal accept.
                txtRes(i).Text = frmMain.TransmitOnceJ1939_closedWin_Value(i).Res
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).Page = -1 Then
                txtPage(i).Text = ""
            Else
                txtPage(i).Text = frmMain.TransmitOnceJ1939_closedWin_Value(i).Page
            End If

            ' data
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D1 = -1 Then
                txtData1(i).Text = ""
            Else
                If DataUseHex Then
                    ' Example: a stored D1 of 10 shows 0x0A in hex mode and 10 in decimal mode.
                    ' Every data box follows the same pattern.
                    txtData1(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D1.ToString("X2")
                Else
                    txtData1(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D1)
                End If
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D2 = -1 Then
                txtData2(i).Text = ""
            Else
                If DataUseHex Then
                    txtData2(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D2.ToString("X2")
                Else
                    txtData2(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D2)
                End If
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D3 = -1 Then
                txtData3(i).Text = ""
            Else
                If DataUseHex Then
                    txtData3(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D3.ToString("X2")
                Else
                    txtData3(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D3)
                End If
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D4 = -1 Then
                txtData4(i).Text = ""
            Else
                If DataUseHex Then
                    txtData4(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D4.ToString("X2")
                Else
                    txtData4(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D4)
                End If
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D5 = -1 Then
                txtData5(i).Text = ""
            Else
                If DataUseHex Then
                    txtData5(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D5.ToString("X2")
                Else
                    txtData5(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D5)
                End If
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D6 = -1 Then
                txtData6(i).Text = ""
            Else
                If DataUseHex Then
                    txtData6(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D6.ToString("X2")
                Else
                    txtData6(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D6)
                End If
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D7 = -1 Then
                txtData7(i).Text = ""
            Else
                If DataUseHex Then
                    txtData7(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D7.ToString("X2")
                Else
                    txtData7(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D7)
                End If
            End If
            If frmMain.TransmitOnceJ1939_closedWin_Value(i).D8 = -1 Then
                txtData8(i).Text = ""
            Else
                If DataUseHex Then
                    txtData8(i).Text = "0x" + frmMain.TransmitOnceJ1939_closedWin_Value(i).D8.ToString("X2")
                Else
                    txtData8(i).Text = Convert.ToString(frmMain.TransmitOnceJ1939_closedWin_Value(i).D8)
                End If
            End If

            ' data length
            cmbDLC(i).SelectedIndex = frmMain.TransmitOnceJ1939_closedWin_Value(i).dlc_index

            ' Priority
            cmbPri(i).SelectedIndex = frmMain.TransmitOnceJ1939_closedWin_Value(i).Pri_index

        Next


    End Sub

    ''' <summary>
    ''' Takes the starting bases for the ID and data fields and builds the rows in code. For each
    ''' row i it creates the controls, stores i in Name for the handlers that read it back, attaches
    ''' Leave handlers to the PGN, Res, Page, PF and PS boxes, and places everything at row i of
    ''' tloData. InitializeComponent has to run first because tloData comes from it.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        IDUseHex = IDusedHex
        DataUseHex = DataUsedHex

        Me.Text = "Transmit Once with J1939"

        ' design GUI
        For i = 0 To 9
            txtPGN(i) = New TextBox
            ' Name is a String, so i is stored as text such as 3. Every handler converts it back
            ' with CInt(sender.name) to index the arrays.
            txtPGN(i).Name = i
            AddHandler txtPGN(i).Leave, AddressOf txtPGN_Leave

            txtRes(i) = New TextBox
            txtRes(i).Name = i
            AddHandler txtRes(i).Leave, AddressOf txtRes_Leave

            txtPage(i) = New TextBox
            txtPage(i).Name = i
            AddHandler txtPage(i).Leave, AddressOf txtPage_Leave

            txtPF(i) = New TextBox
            txtPF(i).Name = i
            AddHandler txtPF(i).Leave, AddressOf txtPF_Leave

            txtPS(i) = New TextBox
            txtPS(i).Name = i
            AddHandler txtPS(i).Leave, AddressOf txtPS_Leave

            txtSA(i) = New TextBox

            txtData1(i) = New TextBox
            txtData2(i) = New TextBox
            txtData3(i) = New TextBox
            txtData4(i) = New TextBox
            txtData5(i) = New TextBox
            txtData6(i) = New TextBox
            txtData7(i) = New TextBox
            txtData8(i) = New TextBox

            ' Column layout of tloData: 0 PGN, 1 priority, 2 Res, 3 Page, 4 PF, 5 PS, 6 SA, 7 DLC,
            ' 8 to 15 data bytes 1 to 8, and 16 Send.
            Me.tloData.Controls.Add(txtPGN(i), 0, i)
            Me.tloData.Controls.Add(txtRes(i), 2, i)
            Me.tloData.Controls.Add(txtPage(i), 3, i)

            Me.tloData.Controls.Add(txtPF(i), 4, i)
            Me.tloData.Controls.Add(txtPS(i), 5, i)
            Me.tloData.Controls.Add(txtSA(i), 6, i)

            Me.tloData.Controls.Add(txtData1(i), 8, i)
            Me.tloData.Controls.Add(txtData2(i), 9, i)
            Me.tloData.Controls.Add(txtData3(i), 10, i)
            Me.tloData.Controls.Add(txtData4(i), 11, i)
            Me.tloData.Controls.Add(txtData5(i), 12, i)
            Me.tloData.Controls.Add(txtData6(i), 13, i)
            Me.tloData.Controls.Add(txtData7(i), 14, i)
            Me.tloData.Controls.Add(txtData8(i), 15, i)

            cmbPri(i) = New ComboBox
            cmbDLC(i) = New ComboBox
            btnCMD(i) = New Button

            cmbPri(i).DropDownStyle = ComboBoxStyle.DropDownList
            cmbDLC(i).DropDownStyle = ComboBoxStyle.DropDownList

            cmbPri(i).Items.Clear()
            ' The item list is 0 to 7, so index and priority value are the same number. Index 5
            ' preselects priority 5.
            For j = 0 To 7
                cmbPri(i).Items.Add(j)
            Next
            cmbPri(i).SelectedIndex = 5 ' default 5

            Me.tloData.Controls.Add(cmbPri(i), 1, i)

            cmbDLC(i).Items.Clear()
            ' The items are 1 to 8, so index 7 means DLC 8 and every data box is in use by
            ' default.
            For j = 1 To 8
                cmbDLC(i).Items.Add(j)
            Next
            ' The default index is set before the Name and before the handler is attached below.
            ' No visibility handler runs during construction, and all eight data boxes keep their
            ' default visible state.
            cmbDLC(i).SelectedIndex = 7 'default 8

            cmbDLC(i).Name = i
            Me.tloData.Controls.Add(cmbDLC(i), 7, i)
            ' The handler reads Name with CInt, so Name must be set before this line, and it is.
            AddHandler cmbDLC(i).SelectedIndexChanged, AddressOf CmbDLC_SelectedIndexChanged

            btnCMD(i).Text = "Send"
            btnCMD(i).Name = i
            btnCMD(i).Visible = True
            ' RUNing still holds False from its field initializer at this point. All Send buttons
            ' therefore start disabled until setSendButtonState(True) is called.
            btnCMD(i).Enabled = RUNing
            Me.tloData.Controls.Add(btnCMD(i), 16, i)
            AddHandler btnCMD(i).Click, AddressOf Send_Click

        Next

    End Sub

    ' verify one row before send
    Private Function verifyRowHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean, ByVal row As Integer) As Boolean
        ' Checks one row and paints each bad box yellow, returning True only if nothing was
        ' flagged. For PGN through SA, the first failure returns False at once. The exception is
        ' an empty PGN, which is marked while checking goes on. The parameters choose the bases,
        ' and Send_Click passes the form's current flags. A box that passes is set back to the
        ' window colour, clearing an earlier yellow mark.
        Dim invalidData As Boolean = False
        Dim tempString As String
        Dim tempUInt As UInt32

        If CANIDUseHexParameter Then
            tempString = Trim(txtPGN(row).Text)
            ' An empty PGN sets invalidData without returning. The later fields are still checked
            ' and coloured, and the final Return still gives False.
            If tempString.Length = 0 Then
                txtPGN(row).BackColor = Color.Yellow
                invalidData = True
            Else
                Try
                    tempUInt = Convert.ToUInt32(tempString, 16)
                    If tempUInt > &H3FFFFUI Then ' >262143 (&H3FFFF) invalid
                        txtPGN(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                    ' Below 0xF000 in the low 16 bits the low byte must be zero, because there the
                    ' byte comes from PS. Example: 0xEF00 passes, 0xEF21 fails, and 0xF004 passes
                    ' because its low 16 bits are at or above 0xF000.
                    If ((tempUInt And &HFFFFUI) < &HF000UI) AndAlso ((tempUInt And &HFFUI) <> 0) Then
                        txtPGN(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                Catch ex As Exception
                    txtPGN(row).BackColor = Color.Yellow
                    invalidData = True
                    Return False
                End Try
                txtPGN(row).BackColor = SystemColors.Window
            End If
        Else
            tempString = Trim(txtPGN(row).Text)
            If tempString.Length = 0 Then
                txtPGN(row).BackColor = Color.Yellow
                invalidData = True
            Else
                Try
                    ' The decimal branch applies the same range and low-byte rules. Example: 61184
                    ' (0xEF00) passes and 61185 fails.
                    tempUInt = Convert.ToUInt32(tempString)
                    If tempUInt > &H3FFFFUI Then ' >262143 (&H3FFFF) invalid
                        txtPGN(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                    If ((tempUInt And &HFFFFUI) < &HF000UI) AndAlso ((tempUInt And &HFFUI) <> 0) Then
                        txtPGN(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                Catch ex As Exception
                    txtPGN(row).BackColor = Color.Yellow
                    invalidData = True
                    Return False
                End Try
                txtPGN(row).BackColor = SystemColors.Window
            End If
        End If

        tempString = Trim(txtRes(row).Text)
        If tempString.Length = 0 Then
            txtRes(row).BackColor = Color.Yellow
            invalidData = True
            Return False
        Else
            ' Res and Page are compared as text, not parsed. The trimmed value must be exactly 0
            ' or 1, so 0x1 or 00 fails here even in hex mode.
            If tempString <> "0" AndAlso tempString <> "1" Then
                txtRes(row).BackColor = Color.Yellow
                invalidData = True
                Return False
            Else
                txtRes(row).BackColor = SystemColors.Window
            End If
        End If

        tempString = Trim(txtPage(row).Text)
        If tempString.Length = 0 Then
            txtPage(row).BackColor = Color.Yellow
            invalidData = True
            Return False
        Else
            If tempString <> "0" AndAlso tempString <> "1" Then
                txtPage(row).BackColor = Color.Yellow
                invalidData = True
                Return False
            Else
                txtPage(row).BackColor = SystemColors.Window
            End If
        End If


        ' PF PS SA
        tempString = Trim(txtPF(row).Text)
        ' PF is checked only on its own 0 to 255 range. It is not compared with bits 8 to 15 of
        ' the PGN, and those bits are what Send_Click actually uses.
        If tempString.Length = 0 Then
            txtPF(row).BackColor = Color.Yellow
            invalidData = True
            Return False
        Else
            Try
                If CANIDUseHexParameter Then
                    tempUInt = Convert.ToUInt32(tempString, 16)
                Else
                    tempUInt = Convert.ToUInt32(tempString)
                End If

                ' Parsing as UInt32 and then comparing with 0xFF lets a value such as 256 reach
                ' this branch instead of throwing. PS and SA below follow the same steps.
                If tempUInt > &HFFUI Then
                    txtPF(row).BackColor = Color.Yellow
                    invalidData = True
                    Return False
                End If
            Catch ex As Exception
                txtPF(row).BackColor = Color.Yellow
                invalidData = True
                Return False
            End Try
            txtPF(row).BackColor = SystemColors.Window
        End If

        tempString = Trim(txtPS(row).Text)
        If tempString.Length = 0 Then
            txtPS(row).BackColor = Color.Yellow
            invalidData = True
            Return False
        Else
            Try
                If CANIDUseHexParameter Then
                    tempUInt = Convert.ToUInt32(tempString, 16)
                Else
                    tempUInt = Convert.ToUInt32(tempString)
                End If

                If tempUInt > &HFFUI Then
                    txtPS(row).BackColor = Color.Yellow
                    invalidData = True
                    Return False
                End If
            Catch ex As Exception
                txtPS(row).BackColor = Color.Yellow
                invalidData = True
                Return False
            End Try
            txtPS(row).BackColor = SystemColors.Window
        End If

        tempString = Trim(txtSA(row).Text)
        If tempString.Length = 0 Then
            txtSA(row).BackColor = Color.Yellow
            invalidData = True
            Return False
        Else
            Try
                If CANIDUseHexParameter Then
                    tempUInt = Convert.ToUInt32(tempString, 16)
                Else
                    tempUInt = Convert.ToUInt32(tempString)
                End If

                If tempUInt > &HFFUI Then
                    txtSA(row).BackColor = Color.Yellow
                    invalidData = True
                    Return False
                End If
            Catch ex As Exception
                txtSA(row).BackColor = Color.Yellow
                invalidData = True
                Return False
            End Try
            txtSA(row).BackColor = SystemColors.Window
        End If


        ' The loop walks every row but acts only when j equals row. Each data box is checked only
        ' after the previous one was non-empty and valid. A hidden or disabled box ends the walk
        ' with Exit For. An empty box is flagged when the DLC covers it, and later boxes go
        ' unchecked. A bad byte sets the flag and uses Continue For, which moves on to rows that
        ' are skipped.
        If DataUseHexParameter Then
            For j = 0 To 9

                If j = row Then
                    If Not txtData1(j).Visible Then Exit For
                    If Not txtData1(j).Enabled Then Exit For
                    tempString = Trim(txtData1(j).Text)
                    If tempString.Length = 0 Then
                        ' SelectedIndex >= k means the DLC covers this box, since DLC is
                        ' SelectedIndex + 1. With DLC 1 the index is 0, so only box 1 must be
                        ' filled; the later boxes use thresholds 1 to 7.
                        If cmbDLC(j).SelectedIndex >= 0 Then
                            txtData1(j).BackColor = Color.Yellow
                            invalidData = True
                        End If
                    Else
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData1(j).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtData1(j).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtData1(j).BackColor = SystemColors.Window

                        If Not txtData2(j).Visible Then Exit For
                        If Not txtData2(j).Enabled Then Exit For
                        tempString = Trim(txtData2(j).Text)
                        If tempString.Length = 0 Then
                            If cmbDLC(j).SelectedIndex >= 1 Then
                                txtData2(j).BackColor = Color.Yellow
                                invalidData = True
                            End If
                        Else
                            Try
                                tempUInt = Convert.ToUInt32(tempString, 16)
                                If tempUInt > 255 Then
                                    txtData2(j).BackColor = Color.Yellow
                                    invalidData = True
                                    Continue For
                                End If
                            Catch ex As Exception
                                txtData2(j).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End Try
                            txtData2(j).BackColor = SystemColors.Window

                            If Not txtData3(j).Visible Then Exit For
                            If Not txtData3(j).Enabled Then Exit For
                            tempString = Trim(txtData3(j).Text)
                            If tempString.Length = 0 Then
                                If cmbDLC(j).SelectedIndex >= 2 Then
                                    txtData3(j).BackColor = Color.Yellow
                                    invalidData = True
                                End If
                            Else
                                Try
                                    tempUInt = Convert.ToUInt32(tempString, 16)
                                    If tempUInt > 255 Then
                                        txtData3(j).BackColor = Color.Yellow
                                        invalidData = True
                                        Continue For
                                    End If
                                Catch ex As Exception
                                    txtData3(j).BackColor = Color.Yellow
                                    invalidData = True
                                    Continue For
                                End Try
                                txtData3(j).BackColor = SystemColors.Window

                                If Not txtData4(j).Visible Then Exit For
                                If Not txtData4(j).Enabled Then Exit For
                                tempString = Trim(txtData4(j).Text)
                                If tempString.Length = 0 Then
                                    If cmbDLC(j).SelectedIndex >= 3 Then
                                        txtData4(j).BackColor = Color.Yellow
                                        invalidData = True
                                    End If
                                Else
                                    Try
                                        tempUInt = Convert.ToUInt32(tempString, 16)
                                        If tempUInt > 255 Then
                                            txtData4(j).BackColor = Color.Yellow
                                            invalidData = True
                                            Continue For
                                        End If
                                    Catch ex As Exception
                                        txtData4(j).BackColor = Color.Yellow
                                        invalidData = True
                                        Continue For
                                    End Try
                                    txtData4(j).BackColor = SystemColors.Window

                                    If Not txtData5(j).Visible Then Exit For
                                    If Not txtData5(j).Enabled Then Exit For
                                    tempString = Trim(txtData5(j).Text)
                                    If tempString.Length = 0 Then
                                        If cmbDLC(j).SelectedIndex >= 4 Then
                                            txtData5(j).BackColor = Color.Yellow
                                            invalidData = True
                                        End If
                                    Else
                                        Try
                                            tempUInt = Convert.ToUInt32(tempString, 16)
                                            If tempUInt > 255 Then
                                                txtData5(j).BackColor = Color.Yellow
                                                invalidData = True
                                                Continue For
                                            End If
                                        Catch ex As Exception
                                            txtData5(j).BackColor = Color.Yellow
                                            invalidData = True
                                            Continue For
                                        End Try
                                        txtData5(j).BackColor = SystemColors.Window

                                        If Not txtData6(j).Visible Then Exit For
                                        If Not txtData6(j).Enabled Then Exit For
                                        tempString = Trim(txtData6(j).Text)
                                        If tempString.Length = 0 Then
                                            If cmbDLC(j).SelectedIndex >= 5 Then
                                                txtData6(j).BackColor = Color.Yellow
                                                invalidData = True
                                            End If
                                        Else
                                            Try
                                                tempUInt = Convert.ToUInt32(tempString, 16)
                                                If tempUInt > 255 Then
                                                    txtData6(j).BackColor = Color.Yellow
                                                    invalidData = True
                                                    Continue For
                                                End If
                                            Catch ex As Exception
                                                txtData6(j).BackColor = Color.Yellow
                                                invalidData = True
                                                Continue For
                                            End Try
                                            txtData6(j).BackColor = SystemColors.Window

                                            If Not txtData7(j).Visible Then Exit For
                                            If Not txtData7(j).Enabled Then Exit For
                                            tempString = Trim(txtData7(j).Text)
                                            If tempString.Length = 0 Then
                                                If cmbDLC(j).SelectedIndex >= 6 Then
                                                    txtData7(j).BackColor = Color.Yellow
                                                    invalidData = True
                                                End If
                                            Else
                                                Try
                                                    tempUInt = Convert.ToUInt32(tempString, 16)
                                                    If tempUInt > 255 Then
                                                        txtData7(j).BackColor = Color.Yellow
                                                        invalidData = True
                                                        Continue For
                                                    End If
                                                Catch ex As Exception
                                                    txtData7(j).BackColor = Color.Yellow
                                                    invalidData = True
                                                    Continue For
                                                End Try
                                                txtData7(j).BackColor = SystemColors.Window

                                                If Not txtData8(j).Visible Then Exit For
                                                If Not txtData8(j).Enabled Then Exit For
                                                tempString = Trim(txtData8(j).Text)
                                                If tempString.Length = 0 Then
                                                    If cmbDLC(j).SelectedIndex >= 7 Then
                                                        txtData8(j).BackColor = Color.Yellow
                                                        invalidData = True
                                                    End If
                                                Else
                                                    Try
                                                        tempUInt = Convert.ToUInt32(tempString, 16)
                                                        If tempUInt > 255 Then
                                                            txtData8(j).BackColor = Color.Yellow
                                                            invalidData = True
                                                            Continue For
                                                        End If
                                                    Catch ex As Exception
                                                        txtData8(j).BackColor = Color.Yellow
                                                        invalidData = True
                                                        Continue For
                                                    End Try
                                                    txtData8(j).BackColor = SystemColors.Window

                                                End If

                                            End If

                                        End If

                                    End If

                                End If


                            End If

                        End If

                    End If

                End If

            Next

        Else
            ' Same walk as the hex branch, with every byte parsed in decimal, so text like 0x0A
            ' fails here.
            For j = 0 To 9

                If j = row Then
                    If Not txtData1(j).Visible Then Exit For
                    If Not txtData1(j).Enabled Then Exit For
                    tempString = Trim(txtData1(j).Text)
                    If tempString.Length = 0 Then
                        If cmbDLC(j).SelectedIndex >= 0 Then
                            txtData1(j).BackColor = Color.Yellow
                            invalidData = True
                        End If
                    Else
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData1(j).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtData1(j).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtData1(j).BackColor = SystemColors.Window

                        If Not txtData2(j).Visible Then Exit For
                        If Not txtData2(j).Enabled Then Exit For
                        tempString = Trim(txtData2(j).Text)
                        If tempString.Length = 0 Then
                            If cmbDLC(j).SelectedIndex >= 1 Then
                                txtData2(j).BackColor = Color.Yellow
                                invalidData = True
                            End If
                        Else
                            Try
                                tempUInt = Convert.ToUInt32(tempString)
                                If tempUInt > 255 Then
                                    txtData2(j).BackColor = Color.Yellow
                                    invalidData = True
                                    Continue For
                                End If
                            Catch ex As Exception
                                txtData2(j).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End Try
                            txtData2(j).BackColor = SystemColors.Window

                            If Not txtData3(j).Visible Then Exit For
                            If Not txtData3(j).Enabled Then Exit For
                            tempString = Trim(txtData3(j).Text)
                            If tempString.Length = 0 Then
                                If cmbDLC(j).SelectedIndex >= 2 Then
                                    txtData3(j).BackColor = Color.Yellow
                                    invalidData = True
                                End If
                            Else
                                Try
                                    tempUInt = Convert.ToUInt32(tempString)
                                    If tempUInt > 255 Then
                                        txtData3(j).BackColor = Color.Yellow
                                        invalidData = True
                                        Continue For
                                    End If
                                Catch ex As Exception
                                    txtData3(j).BackColor = Color.Yellow
                                    invalidData = True
                                    Continue For
                                End Try
                                txtData3(j).BackColor = SystemColors.Window

                                If Not txtData4(j).Visible Then Exit For
                                If Not txtData4(j).Enabled Then Exit For
                                tempString = Trim(txtData4(j).Text)
                                If tempString.Length = 0 Then
                                    If cmbDLC(j).SelectedIndex >= 3 Then
                                        txtData4(j).BackColor = Color.Yellow
                                        invalidData = True
                                    End If
                                Else
                                    Try
                                        tempUInt = Convert.ToUInt32(tempString)
                                        If tempUInt > 255 Then
                                            txtData4(j).BackColor = Color.Yellow
                                            invalidData = True
                                            Continue For
                                        End If
                                    Catch ex As Exception
                                        txtData4(j).BackColor = Color.Yellow
                                        invalidData = True
                                        Continue For
                                    End Try
                                    txtData4(j).BackColor = SystemColors.Window

                                    If Not txtData5(j).Visible Then Exit For
                                    If Not txtData5(j).Enabled Then Exit For
                                    tempString = Trim(txtData5(j).Text)
                                    If tempString.Length = 0 Then
                                        If cmbDLC(j).SelectedIndex >= 4 Then
                                            txtData5(j).BackColor = Color.Yellow
                                            invalidData = True
                                        End If
                                    Else
                                        Try
                                            tempUInt = Convert.ToUInt32(tempString)
                                            If tempUInt > 255 Then
                                                txtData5(j).BackColor = Color.Yellow
                                                invalidData = True
                                                Continue For
                                            End If
                                        Catch ex As Exception
                                            txtData5(j).BackColor = Color.Yellow
                                            invalidData = True
                                            Continue For
                                        End Try
                                        txtData5(j).BackColor = SystemColors.Window

                                        If Not txtData6(j).Visible Then Exit For
                                        If Not txtData6(j).Enabled Then Exit For
                                        tempString = Trim(txtData6(j).Text)
                                        If tempString.Length = 0 Then
                                            If cmbDLC(j).SelectedIndex >= 5 Then
                                                txtData6(j).BackColor = Color.Yellow
                                                invalidData = True
                                            End If
                                        Else
                                            Try
                                                tempUInt = Convert.ToUInt32(tempString)
                                                If tempUInt > 255 Then
                                                    txtData6(j).BackColor = Color.Yellow
                                                    invalidData = True
                                                    Continue For
                                                End If
                                            Catch ex As Exception
                                                txtData6(j).BackColor = Color.Yellow
                                                invalidData = True
                                                Continue For
                                            End Try
                                            txtData6(j).BackColor = SystemColors.Window

                                            If Not txtData7(j).Visible Then Exit For
                                            If Not txtData7(j).Enabled Then Exit For
                                            tempString = Trim(txtData7(j).Text)
                                            If tempString.Length = 0 Then
                                                If cmbDLC(j).SelectedIndex >= 6 Then
                                                    txtData7(j).BackColor = Color.Yellow
                                                    invalidData = True
                                                End If
                                            Else
                                                Try
                                                    tempUInt = Convert.ToUInt32(tempString)
                                                    If tempUInt > 255 Then
                                                        txtData7(j).BackColor = Color.Yellow
                                                        invalidData = True
                                                        Continue For
                                                    End If
                                                Catch ex As Exception
                                                    txtData7(j).BackColor = Color.Yellow
                                                    invalidData = True
                                                    Continue For
                                                End Try
                                                txtData7(j).BackColor = SystemColors.Window

                                                If Not txtData8(j).Visible Then Exit For
                                                If Not txtData8(j).Enabled Then Exit For
                                                tempString = Trim(txtData8(j).Text)
                                                If tempString.Length = 0 Then
                                                    If cmbDLC(j).SelectedIndex >= 7 Then
                                                        txtData8(j).BackColor = Color.Yellow
                                                        invalidData = True
                                                    End If
                                                Else
                                                    Try
                                                        tempUInt = Convert.ToUInt32(tempString)
                                                        If tempUInt > 255 Then
                                                            txtData8(j).BackColor = Color.Yellow
                                                            invalidData = True
                                                            Continue For
                                                        End If
                                                    Catch ex As Exception
                                                        txtData8(j).BackColor = Color.Yellow
                                                        invalidData = True
                                                        Continue For
                                                    End Try
                                                    txtData8(j).BackColor = SystemColors.Window

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            Next


        End If
        ' invalidData can be True without an early return when an empty PGN or a data box was
        ' flagged, so this single result covers both paths.
        Return Not invalidData
    End Function

    'set HEXDecimal display and input (for both Data and PGN/PF/PS/SA), and convert existed values on the GUI if necessary
    Public Sub setHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean)
        ' Switches the ID and data bases and rewrites the text already in the boxes. Each part
        ' runs only when its current flag differs from the requested one. A box is parsed in the
        ' old base and written in the new one. Empty boxes are skipped, and a box that fails turns
        ' yellow and keeps its old text. One message at the end reports any failure.
        Dim invalidData As Boolean = False
        Dim tempString As String
        Dim tempUInt As UInt32

        ' check ID data conversion. if need convert, convert it. if invalid data, don't convert, but return error
        If IDUseHex <> CANIDUseHexParameter Then
            If CANIDUseHexParameter Then

                ' PGN
                For i = 0 To 9
                    ' Each of the four ID fields gets its own loop over all ten rows, so one bad
                    ' box affects only itself.
                    tempString = Trim(txtPGN(i).Text)

                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > &H3FFFFUI Then ' >262143 (&H3FFFF) invalid
                                txtPGN(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                            ' Below 0xF000 in the low 16 bits, this also writes the PGN with its
                            ' low byte cleared into frmMain's stored value for row i, before the
                            ' low byte is checked. Example: decimal 60928 is 0xEE00, so 0xEE00 is
                            ' stored and the box becomes 0xEE00. Decimal 60929 also stores 0xEE00,
                            ' but the box turns yellow and keeps its text.
                            If (tempUInt And &HFFFFUI) < &HF000UI Then
                                frmMain.TransmitOnceJ1939_closedWin_Value(i).PGN = tempUInt And &H3FF00UI
                                If tempUInt Mod 256 <> 0 Then
                                    txtPGN(i).BackColor = Color.Yellow
                                    invalidData = True
                                    Continue For
                                End If
                            End If
                        Catch ex As Exception
                            txtPGN(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try

                        ' convert data
                        txtPGN(i).BackColor = SystemColors.Window
                        ' ToString("X") gives uppercase hex without padding. Example: 61444
                        ' becomes 0xF004.
                        txtPGN(i).Text = "0x" + tempUInt.ToString("X")
                    End If

                Next

                ' PF
                For i = 0 To 9
                    tempString = Trim(txtPF(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            ' Convert.ToByte throws for anything above 255, so such input lands in
                            ' the Catch and turns yellow.
                            tempUInt = Convert.ToByte(tempString)
                            If tempUInt > &HFFUI Then
                                txtPF(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtPF(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtPF(i).BackColor = SystemColors.Window
                        txtPF(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
                Next

                ' PS
                For i = 0 To 9
                    tempString = Trim(txtPS(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToByte(tempString)
                            If tempUInt > &HFFUI Then
                                txtPS(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtPS(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtPS(i).BackColor = SystemColors.Window
                        txtPS(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
                Next
                'SA
                For i = 0 To 9
                    tempString = Trim(txtSA(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToByte(tempString)
                            If tempUInt > &HFFUI Then
                                txtSA(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtSA(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtSA(i).BackColor = SystemColors.Window
                        txtSA(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
                Next

            Else ' Hex to Decimal

                ' PGN | PF | PS | SA
                For i = 0 To 9
                    tempString = Trim(txtPGN(i).Text)

                    If tempString.Length <> 0 Then
                        Try
                            ' Base 16 parsing accepts the 0x prefix that the boxes carry in hex
                            ' mode.
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > &H3FFFFUI Then ' >262143 (&H3FFFF) invalid
                                txtPGN(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                            ' Hex to decimal uses the same stored-value update and low-byte rule.
                            ' Example: 0xEE01 stores 0xEE00 in frmMain and turns yellow.
                            If (tempUInt And &HFFFFUI) < &HF000UI Then
                                frmMain.TransmitOnceJ1939_closedWin_Value(i).PGN = tempUInt And &H3FF00UI
                                If tempUInt Mod 256 <> 0 Then
                                    txtPGN(i).BackColor = Color.Yellow
                                    invalidData = True
                                    Continue For
                                End If
                            End If
                        Catch ex As Exception
                            txtPGN(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtPGN(i).BackColor = SystemColors.Window
                        ' Example: 0xF004 becomes 61444.
                        txtPGN(i).Text = Convert.ToString(tempUInt)
                    End If
                Next

                For i = 0 To 9
                    tempString = Trim(txtPF(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            ' Example: PF 0xEF becomes 239. PS and SA below go through the same
                            ' base-16 byte parse.
                            tempUInt = Convert.ToByte(tempString, 16)
                            If tempUInt > &HFFUI Then
                                txtPF(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtPF(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtPF(i).BackColor = SystemColors.Window
                        txtPF(i).Text = Convert.ToString(tempUInt)
                    End If
                Next

                For i = 0 To 9
                    tempString = Trim(txtPS(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToByte(tempString, 16)
                            If tempUInt > &HFFUI Then
                                txtPS(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtPS(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtPS(i).BackColor = SystemColors.Window
                        txtPS(i).Text = Convert.ToString(tempUInt)
                    End If
                Next

                For i = 0 To 9
                    tempString = Trim(txtSA(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToByte(tempString, 16)
                            If tempUInt > &HFFUI Then
                                txtSA(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtSA(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtSA(i).BackColor = SystemColors.Window
                        txtSA(i).Text = Convert.ToString(tempUInt)
                    End If
                Next

            End If
        End If

        ' Data conversion
        If DataUseHex <> DataUseHexParameter Then
            If DataUseHexParameter Then
                ' Decimal to hex for the data boxes. Each byte is parsed in decimal and written
                ' with X2 padding. Example: 10 becomes 0x0A and 255 becomes 0xFF.
                For i = 0 To 9
                    ' Hidden and empty boxes are converted or passed over too. A bad byte keeps its
                    ' text, and the later bytes are still converted.
                    tempString = Trim(txtData1(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData1(i).BackColor = Color.Yellow
                                invalidData = True
                                ' The EndOfD labels sit right after each box's block, so this jump
                                ' skips only the current box's rewrite.
                                GoTo EndOfD1
                            End If
                        Catch ex As Exception
                            txtData1(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD1
                        End Try
                        txtData1(i).BackColor = SystemColors.Window
                        txtData1(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
EndOfD1:

                    tempString = Trim(txtData2(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData2(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD2
                            End If
                        Catch ex As Exception
                            txtData2(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD2
                        End Try
                        txtData2(i).BackColor = SystemColors.Window
                        txtData2(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
EndOfD2:

                    tempString = Trim(txtData3(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData3(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD3
                            End If
                        Catch ex As Exception
                            txtData3(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD3
                        End Try
                        txtData3(i).BackColor = SystemColors.Window
                        txtData3(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
EndOfD3:

                    tempString = Trim(txtData4(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData4(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD4
                            End If
                        Catch ex As Exception
                            txtData4(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD4
                        End Try
                        txtData4(i).BackColor = SystemColors.Window
                        txtData4(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
EndOfD4:

                    tempString = Trim(txtData5(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData5(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD5
                            End If
                        Catch ex As Exception
                            txtData5(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD5
                        End Try
                        txtData5(i).BackColor = SystemColors.Window
                        txtData5(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
EndOfD5:

                    tempString = Trim(txtData6(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData6(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD6
                            End If
                        Catch ex As Exception
                            txtData6(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD6
                        End Try
                        txtData6(i).BackColor = SystemColors.Window
                        txtData6(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
EndOfD6:

                    tempString = Trim(txtData7(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData7(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD7
                            End If
                        Catch ex As Exception
                            txtData7(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD7
                        End Try
                        txtData7(i).BackColor = SystemColors.Window
                        txtData7(i).Text = "0x" + tempUInt.ToString("X2")
                    End If
EndOfD7:

                    tempString = Trim(txtData8(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString)
                            If tempUInt > 255 Then
                                txtData8(i).BackColor = Color.Yellow
                                invalidData = True
                                ' For the last box, Continue For lands in the same place a label
                                ' would, so the loop simply moves to the next row.
                                Continue For
                            End If
                        Catch ex As Exception
                            txtData8(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtData8(i).BackColor = SystemColors.Window
                        txtData8(i).Text = "0x" + tempUInt.ToString("X2")
                    End If

                Next
            Else

                ' Hex to decimal for the data boxes, each read with base 16 and written as plain
                ' digits. Example: 0x0A becomes 10. The B labels let a bad byte skip only its own
                ' box.
                For i = 0 To 9
                    tempString = Trim(txtData1(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData1(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD1B
                            End If
                        Catch ex As Exception
                            txtData1(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD1B
                        End Try
                        txtData1(i).BackColor = SystemColors.Window
                        txtData1(i).Text = Convert.ToString(tempUInt)
                    End If
EndOfD1B:

                    tempString = Trim(txtData2(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData2(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD2B
                            End If
                        Catch ex As Exception
                            txtData2(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD2B
                        End Try
                        txtData2(i).BackColor = SystemColors.Window
                        txtData2(i).Text = Convert.ToString(tempUInt)
                    End If
EndOfD2B:

                    tempString = Trim(txtData3(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData3(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD3B
                            End If
                        Catch ex As Exception
                            txtData3(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD3B
                        End Try
                        txtData3(i).BackColor = SystemColors.Window
                        txtData3(i).Text = Convert.ToString(tempUInt)
                    End If
EndOfD3B:

                    tempString = Trim(txtData4(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData4(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD4B
                            End If
                        Catch ex As Exception
                            txtData4(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD4B
                        End Try
                        txtData4(i).BackColor = SystemColors.Window
                        txtData4(i).Text = Convert.ToString(tempUInt)
                    End If
EndOfD4B:

                    tempString = Trim(txtData5(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData5(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD5B
                            End If
                        Catch ex As Exception
                            txtData5(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD5B
                        End Try
                        txtData5(i).BackColor = SystemColors.Window
                        txtData5(i).Text = Convert.ToString(tempUInt)
                    End If
EndOfD5B:

                    tempString = Trim(txtData6(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData6(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD6B
                            End If
                        Catch ex As Exception
                            txtData6(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD6B
                        End Try
                        txtData6(i).BackColor = SystemColors.Window
                        txtData6(i).Text = Convert.ToString(tempUInt)
                    End If
EndOfD6B:

                    tempString = Trim(txtData7(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData7(i).BackColor = Color.Yellow
                                invalidData = True
                                GoTo EndOfD7B
                            End If
                        Catch ex As Exception
                            txtData7(i).BackColor = Color.Yellow
                            invalidData = True
                            GoTo EndOfD7B
                        End Try
                        txtData7(i).BackColor = SystemColors.Window
                        txtData7(i).Text = Convert.ToString(tempUInt)
                    End If
EndOfD7B:

                    tempString = Trim(txtData8(i).Text)
                    If tempString.Length <> 0 Then
                        Try
                            tempUInt = Convert.ToUInt32(tempString, 16)
                            If tempUInt > 255 Then
                                txtData8(i).BackColor = Color.Yellow
                                invalidData = True
                                Continue For
                            End If
                        Catch ex As Exception
                            txtData8(i).BackColor = Color.Yellow
                            invalidData = True
                            Continue For
                        End Try
                        txtData8(i).BackColor = SystemColors.Window
                        txtData8(i).Text = Convert.ToString(tempUInt)
                    End If

                Next
            End If
        End If

        ' The message does not name any field. The yellow boxes left by the steps above show which
        ' ones failed.
        If invalidData Then
            MsgBox("some data format or values (in yellow color) are invalid", MsgBoxStyle.Critical, "Error in Data or PGN PF PS SA Page Res Input")
        End If
        ' Both flags take the requested values even when some boxes failed. A yellow box still
        ' holds text in the old base, and from now on it will be parsed in the new one.
        Me.IDUseHex = CANIDUseHexParameter
        Me.DataUseHex = DataUseHexParameter
    End Sub

    ''' <summary>
    ''' Raised by Send_Click with the packed identifier (bit 30 set), the DLC 1 to 8, and an 8-byte
    ''' array whose entries beyond the DLC are zero. RTR is always passed as False.
    ''' </summary>
    Public Event SentTransmitDataPacket(ByVal CANID As UInt32, ByVal DLC As Byte, _
                                         ByVal Data As Byte(), ByVal RTR As Boolean)

    'send data to parent form when Send button is clicked
    Private Sub Send_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Sends the row whose button was clicked, taking the row index from the button's Name. The
        ' row is validated first, so the Convert calls below only see text that already parsed.
        ' The identifier is built from PGN, PS, Page, Res, priority and SA in that order, and then
        ' the data bytes are read.
        Dim data(7) As Byte
        Dim CANID As UInt32
        Dim DLC As Byte
        Dim tempByte As Byte
        Dim index = CInt(sender.name)

        If Not verifyRowHEXDecimal(IDUseHex, DataUseHex, index) Then
            MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in PGN PF FS SA Res Page and Data Input")
            Exit Sub
        End If

        ' CANID
        If Not verifyRowHEXDecimal(IDUseHex, DataUseHex, index) Then
            Exit Sub
        End If

        ' GET CAN ID
        Dim strVal As String
        ' The PGN is read with the same base as the check, so a hex row must be checked with
        ' IDUseHex set to True.
        strVal = Trim(txtPGN(index).Text)

        If IDUseHex Then
            CANID = Convert.ToUInt32(strVal, 16)
            ' PS is added only below 0xF000 in the low 16 bits. There verifyRowHEXDecimal has
            ' already required the PGN's low byte to be zero, so the addition works like OR.
            ' Example: PGN 0xEF00 with PS 0x21 gives 0xEF21. A PGN of 0xF004 keeps its own low
            ' byte, and PS is ignored.
            If (CANID And &HFFFF) < &HF000 Then
                CANID += Convert.ToUInt32(Trim(txtPS(index).Text), 16)
            End If
        Else
            CANID = Convert.ToUInt32(strVal)
            If (CANID And &HFFFF) < &HF000 Then
                CANID += Convert.ToUInt32(Trim(txtPS(index).Text))
            End If
        End If ' end of get PGN PF PS SA Res Page

        ' Page and Res are applied with OR, so a bit the PGN text already carries is not added
        ' twice.
        If Trim(txtPage(index).Text) = "1" Then
            CANID = CANID Or &H10000 ' set the 17th bit (page) from right
        End If
        If Trim(txtRes(index).Text) = "1" Then
            CANID = CANID Or &H20000 ' set the 18th bit (res) from right
        End If

        ' PGN values stop at 0x3FFFF, so the priority shifted by 18 lands in bits 18 to 20 with no
        ' overlap, and the addition acts like OR.
        CANID += cmbPri(index).SelectedIndex << 18

        If IDUseHex Then
            ' SA is checked against 0xFF before this point, so Convert.ToByte gets a value that
            ' fits.
            tempByte = Convert.ToByte(Trim(txtSA(index).Text), 16)
        Else
            tempByte = Convert.ToByte(Trim(txtSA(index).Text))
        End If

        ' Shifting by 8 frees the low byte for SA. It moves priority to bits 26 to 28, Res to bit
        ' 25, Page to bit 24, and the PGN and PS to bits 8 to 23. Example: PGN 0xEF00, PS 0x21,
        ' Page 0, Res 0, priority 6 and SA 0x80 give 0xEF21, then 0x18EF21, then 0x18EF2180, and
        ' finally 0x58EF2180.
        CANID = (CANID << 8) + tempByte

        CANID += &H40000000UI ' add bit 30, so it can be recognised as EXT FRM

        ' GET DLC, DATA
        DLC = cmbDLC(index).SelectedIndex + 1

        ' Only the first DLC boxes are read, and the rest of data stays zero. Example: DLC 3 fills
        ' data(0) to data(2), and data(3) to data(7) are sent as 0.
        If DataUseHex Then
            If DLC > 0 Then data(0) = Convert.ToByte(Trim(txtData1(index).Text), 16)
            If DLC > 1 Then data(1) = Convert.ToByte(Trim(txtData2(index).Text), 16)
            If DLC > 2 Then data(2) = Convert.ToByte(Trim(txtData3(index).Text), 16)
            If DLC > 3 Then data(3) = Convert.ToByte(Trim(txtData4(index).Text), 16)
            If DLC > 4 Then data(4) = Convert.ToByte(Trim(txtData5(index).Text), 16)
            If DLC > 5 Then data(5) = Convert.ToByte(Trim(txtData6(index).Text), 16)
            If DLC > 6 Then data(6) = Convert.ToByte(Trim(txtData7(index).Text), 16)
            If DLC > 7 Then data(7) = Convert.ToByte(Trim(txtData8(index).Text), 16)
        Else
            If DLC > 0 Then data(0) = Convert.ToByte(Trim(txtData1(index).Text))
            If DLC > 1 Then data(1) = Convert.ToByte(Trim(txtData2(index).Text))
            If DLC > 2 Then data(2) = Convert.ToByte(Trim(txtData3(index).Text))
            If DLC > 3 Then data(3) = Convert.ToByte(Trim(txtData4(index).Text))
            If DLC > 4 Then data(4) = Convert.ToByte(Trim(txtData5(index).Text))
            If DLC > 5 Then data(5) = Convert.ToByte(Trim(txtData6(index).Text))
            If DLC > 6 Then data(6) = Convert.ToByte(Trim(txtData7(index).Text))
            If DLC > 7 Then data(7) = Convert.ToByte(Trim(txtData8(index).Text))
        End If

        RaiseEvent SentTransmitDataPacket(CANID, DLC, data, False)
    End Sub

    ' show or hide data textboxes according to DLC
    Private Sub CmbDLC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Shows the first SelectedIndex + 1 data boxes of the row and hides the rest. Example:
        ' index 2 (DLC 3) shows boxes 1 to 3. Hidden boxes keep their text, but
        ' verifyRowHEXDecimal stops at the first hidden box and Send_Click reads only up to the
        ' DLC. An index outside 0 to 7 matches no case and changes nothing.
        Dim selected As Integer
        Dim index As Integer = CInt(sender.name)
        selected = CInt(sender.selectedindex)

        Select Case selected
            Case 0
                txtData1(index).Visible = True
                txtData2(index).Visible = False
                txtData3(index).Visible = False
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
            Case 1
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = False
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
            Case 2
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
            Case 3
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
            Case 4
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
            Case 5
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = False
                txtData8(index).Visible = False
            Case 6
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = False
            Case 7

                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
        End Select
    End Sub

    ' control whether send button is enabled or not
    Private RUNing As Boolean = False
    ''' <summary>
    ''' Enables or disables all ten Send buttons together. The loop runs only when the state
    ''' actually changes, and RUNing is updated either way. The constructor also reads RUNing for
    ''' the starting state.
    ''' </summary>
    Public Sub setSendButtonState(ByVal RunningParameter As Boolean)
        If RunningParameter <> RUNing Then
            For j = 0 To 9
                btnCMD(j).Enabled = RunningParameter
            Next
        End If
        RUNing = RunningParameter
    End Sub

    'automatically change value of other part of PGN, PF and PS if PGN, PF or PS is changed
    Private Sub txtPGN_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs when the PGN box loses focus. It validates the PGN and spreads its bits into PF,
        ' PS, Res and Page; PS is filled only at or above 0xF000 in the low 16 bits. On bad input
        ' the box turns yellow, a message appears, and no other box changes. Example: 0x1F004
        ' gives PF 0xF0, PS 0x04, Res 0 and Page 1.
        Dim index As Integer = CInt(sender.name)
        'if no input, do nothing and safely return
        If (Trim(txtPGN(index).Text) = "") Then
            Exit Sub
        End If

        'convert input string to a UInt
        Dim PF As Byte
        Dim PS As Byte
        Dim tempUint As UInt32
        Try
            If IDUseHex Then
                tempUint = Convert.ToUInt32(txtPGN(index).Text, 16)
            Else
                tempUint = Convert.ToUInt32(txtPGN(index).Text)
            End If
        Catch ex As Exception
            txtPGN(index).BackColor = Color.Yellow
            MsgBox("PGN must be hex or decimal number", MsgBoxStyle.Critical, "PGN input Error")
            Exit Sub
        End Try
        If tempUint > &H3FFFFUI Then ' >262143 (&H3FFFF) invalid
            txtPGN(index).BackColor = Color.Yellow
            MsgBox("PGN cannot be greater than 262143 (0x3FFFF)", MsgBoxStyle.Critical, "PGN input Error")
            Exit Sub
        End If
        ' The same three rules as verifyRowHEXDecimal apply: it must parse, stay at or below
        ' 0x3FFFF, and have a zero low byte below 0xF000. That way the boxes it fills always come
        ' from a value that can be sent.
        If (((tempUint And &HFFFFUI) < &HF000UI) AndAlso ((tempUint And &HFFUI) <> 0)) Then
            txtPGN(index).BackColor = Color.Yellow
            MsgBox("PGN % 256 must be 0 if 0xFFFF Bit-And PGN <61440", MsgBoxStyle.Critical, "PGN input Error")
            Exit Sub
        End If
        txtPGN(index).BackColor = SystemColors.Window


        'at this point, the input is valid. change value of the part other than PGN parts of this row ( PF, PS(, SA) or page, res )
        PF = (tempUint >> 8) And &HFF
        If IDUseHex Then
            txtPF(index).Text = "0x" + PF.ToString("X2")
        Else
            txtPF(index).Text = Convert.ToString(PF)
        End If

        ' Below 0xF000 the PS box is left untouched, because there PS is entered separately and
        ' the PGN's low byte is zero.
        If (tempUint And &HFFFFUI) >= &HF000UI Then
            PS = tempUint And &HFFUI
            If IDUseHex Then
                txtPS(index).Text = "0x" + PS.ToString("X2")
            Else
                txtPS(index).Text = Convert.ToString(PS)
            End If
        End If

        ' Bit 17 of the PGN is Res and bit 16 is Page. Both are written as the text 0 or 1 that
        ' the checks expect.
        If (tempUint And &H20000UI) = 0 Then
            txtRes(index).Text = "0"
        Else
            txtRes(index).Text = "1"
        End If
        If (tempUint And &H10000UI) = 0 Then
            txtPage(index).Text = "0"
        Else
            txtPage(index).Text = "1"
        End If
    End Sub

    'automatically change value of other part of PGN, PF and PS if PGN, PF or PS is changed
    Private Sub txtPF_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs when PF loses focus, and acts only when the PGN box has text. It validates PF as 0
        ' to 255 in the current ID base, then writes it into bits 8 to 15 of the PGN while keeping
        ' Res, Page and the low byte. If the PGN text cannot be parsed, 0 is used in its place, so
        ' the PGN becomes PF shifted left by 8.
        Dim index As Integer = CInt(sender.name)
        If (Trim(txtPGN(index).Text) = "") Then
            Exit Sub
        End If

        Dim PF As Byte
        Dim tempUint As UInt32

        'at this point, PGN is not empty
        Try
            If IDUseHex Then
                tempUint = Convert.ToUInt32(txtPF(index).Text, 16)
            Else
                tempUint = Convert.ToUInt32(txtPF(index).Text)
            End If
        Catch ex As Exception
            txtPF(index).BackColor = Color.Yellow
            MsgBox("PF must be hex or decimal number", MsgBoxStyle.Critical, "PF input Error")
            Exit Sub
        End Try
        If tempUint > 255 Then
            txtPF(index).BackColor = Color.Yellow
            MsgBox("PF must be 0 to 255", MsgBoxStyle.Critical, "PF input Error")
            Exit Sub
        End If
        txtPF(index).BackColor = SystemColors.Window
        PF = tempUint

        'at this point, the input is all valid. changed the value of PGN (or PF)
        Try
            If IDUseHex Then
                tempUint = Convert.ToUInt32(txtPGN(index).Text, 16)
            Else
                tempUint = Convert.ToUInt32(txtPGN(index).Text)
            End If
        Catch ex As Exception
            ' A PGN that does not parse is replaced rather than reported. The PGN box ends up
            ' holding only the PF bits.
            tempUint = 0
        End Try

        ' CUShort is needed because Visual Basic masks a shift count to the operand's width, so a
        ' Byte shifted by 8 would stay unchanged. Example: PGN 0x1F004 with PF 0xF1 gives 0x10004
        ' + 0xF100 = 0x1F104.
        tempUint = (tempUint And &H300FF) + (CUShort(PF) << 8)

        If IDUseHex Then
            txtPGN(index).Text = "0x" + tempUint.ToString("X")
        Else
            txtPGN(index).Text = Convert.ToString(tempUint)
        End If
    End Sub

    'automatically change value of other part of PGN, PF and PS if PGN, PF or PS is changed
    Private Sub txtPS_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ' Validates PS when it loses focus, as long as the PGN has text. At or above 0xF000 in the
        ' low 16 bits, PS replaces the PGN's low byte. Below that the PGN value stays the same
        ' because PS is kept apart, but the PGN text is still rewritten in the current format.
        Dim index As Integer = CInt(sender.name)

        ' do nothing unless PGN not empty
        If (Trim(txtPGN(index).Text) = "") Then
            Exit Sub
        End If

        ' PGN not empty now. get PS value
        Dim PS As Byte
        Dim tempUint As UInt32

        Try
            If IDUseHex Then
                tempUint = Convert.ToUInt32(txtPS(index).Text, 16)
            Else
                tempUint = Convert.ToUInt32(txtPS(index).Text)
            End If
        Catch ex As Exception
            txtPS(index).BackColor = Color.Yellow
            MsgBox("PS must be hex or decimal number", MsgBoxStyle.Critical, "PS input Error")
            Exit Sub
        End Try
        If tempUint > 255 Then
            txtPS(index).BackColor = Color.Yellow
            MsgBox("PS must be 0 to 255", MsgBoxStyle.Critical, "PS input Error")
            Exit Sub
        End If
        txtPS(index).BackColor = SystemColors.Window
        PS = tempUint

        'change PGN value accordingly

        'changed the value of PGN (or PS)
        Try
            If IDUseHex Then
                tempUint = Convert.ToUInt32(txtPGN(index).Text, 16)
            Else
                tempUint = Convert.ToUInt32(txtPGN(index).Text)
            End If
        Catch ex As Exception
            tempUint = 0
        End Try

        ' Example: PGN 0xF004 with PS 0x10 gives 0xF010, while PGN 0xEF00 stays 0xEF00.
        If (tempUint And &HFFFF) >= &HF000 Then
            tempUint = (tempUint And &H3FF00UI) + PS
        End If

        If IDUseHex Then
            txtPGN(index).Text = "0x" + tempUint.ToString("X")
        Else
            txtPGN(index).Text = Convert.ToString(tempUint)
        End If
    End Sub

    'automatically change value of other part of PGN, PF and PS if Res is changed and available
    Private Sub txtRes_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ' Res is always parsed in decimal whatever IDUseHex says, and it must be 0 or 1. It is
        ' then written into bit 17 of the PGN, and the PGN box is rewritten. A PGN that cannot be
        ' parsed counts as 0, which leaves only the Res bit.
        Dim index As Integer = CInt(sender.name)
        'if no input, do nothing and safely return
        If (Trim(txtRes(index).Text) = "") Then
            Exit Sub
        End If

        'convert input string to a UInt
        Dim Res As Byte
        Dim tempUint As UInt32
        Try
            tempUint = Convert.ToUInt32(txtRes(index).Text)
        Catch ex As Exception
            txtRes(index).BackColor = Color.Yellow
            MsgBox("Res must be 0 or 1", MsgBoxStyle.Critical, "Res input Error")
            Exit Sub
        End Try
        If tempUint > 1 Then
            txtRes(index).BackColor = Color.Yellow
            MsgBox("Res must be 0 or 1", MsgBoxStyle.Critical, "Res input Error")
            Exit Sub
        End If
        txtRes(index).BackColor = SystemColors.Window
        Res = tempUint

        'at this point, the input is valid. change value of the part other than PGN parts of this row ( Res)
        Try
            If IDUseHex Then
                tempUint = Convert.ToUInt32(txtPGN(index).Text, 16)
            Else
                tempUint = Convert.ToUInt32(txtPGN(index).Text)
            End If
        Catch ex As Exception
            tempUint = 0
        End Try
        ' Masking with 0x1FFFF clears bit 17 before adding, so changing Res from 1 to 0 also
        ' works. Example: 0xF004 with Res 1 gives 0x2F004.
        tempUint = (tempUint And &H1FFFFUI) + (CUInt(Res) << 17)

        If IDUseHex Then
            txtPGN(index).Text = "0x" + tempUint.ToString("X")
        Else
            txtPGN(index).Text = Convert.ToString(tempUint)
        End If
    End Sub

    'automatically change value of other part of PGN, PF and PS if page is changed and available
    Private Sub txtPage_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ' Works like the Res handler but for Page, bit 16 of the PGN. It is parsed in decimal and
        ' must be 0 or 1, and an unparsable PGN counts as 0.
        Dim index As Integer = CInt(sender.name)
        'if no input, do nothing and safely return
        If (Trim(txtPage(index).Text) = "") Then
            Exit Sub
        End If

        'convert input string to a UInt
        Dim Page As Byte
        Dim tempUint As UInt32
        Try
            tempUint = Convert.ToUInt32(txtPage(index).Text)
        Catch ex As Exception
            txtPage(index).BackColor = Color.Yellow
            MsgBox("Page must be 0 or 1", MsgBoxStyle.Critical, "Page input Error")
            Exit Sub
        End Try
        If tempUint > 1 Then
            txtPage(index).BackColor = Color.Yellow
            MsgBox("Page must be 0 or 1", MsgBoxStyle.Critical, "Page input Error")
            Exit Sub
        End If
        txtPage(index).BackColor = SystemColors.Window
        Page = tempUint

        'at this point, the input is valid. change value of the part other than PGN parts of this row ( Page)
        Try
            If IDUseHex Then
                tempUint = Convert.ToUInt32(txtPGN(index).Text, 16)
            Else
                tempUint = Convert.ToUInt32(txtPGN(index).Text)
            End If
        Catch ex As Exception
            tempUint = 0
        End Try
        ' The mask 0x2FFFF keeps Res and the lower 16 bits while clearing bit 16. Example: 0x2F004
        ' with Page 1 gives 0x3F004, and 0x3F004 with Page 0 gives 0x2F004.
        tempUint = (tempUint And &H2FFFFUI) + (CUInt(Page) << 16)

        If IDUseHex Then
            txtPGN(index).Text = "0x" + tempUint.ToString("X")
        Else
            txtPGN(index).Text = Convert.ToString(tempUint)
        End If
    End Sub

End Class
