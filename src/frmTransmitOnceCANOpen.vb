''' <summary>
''' Presents a ten-row grid in which each row builds one CAN frame from a CANopen object type, node
''' ID, COB-ID, DLC, RTR flag and up to eight data bytes, and raises SentTransmitDataPacket when
''' that row's Send button is clicked. The constructor creates every row's controls and stores the
''' row number in each control's Name, so handlers shared by all rows recover their row from
''' sender.name. cmbObjType_SelectedIndexChanged then derives the COB-ID, the DLC and the visible
''' boxes from the chosen type. IDUseHex and DataUseHex set the base in which ID boxes and data
''' boxes are read and written, and setHEXDecimal rewrites the boxes when either changes. Load
''' restores each row from frmMain.TransmitOnceCANOpen_closedWin_Value and FormClosed saves it back,
''' with -1 standing for a blank or unusable value; Send_Click also records TPDOx and RPDOx COB-IDs,
''' with their node IDs, in lists on frmMain.
''' </summary>
Public Class frmTransmitOnceCANOpen
    ''' <summary>
    ''' One control per row. An upper bound of 9 gives ten slots, rows 0 to 9, and the constructor
    ''' fills every slot before Load runs. This box is the COB-ID in grid column 2. It stays
    ''' disabled except on TPDOx and RPDOx rows, where the user types it; for every other type it is
    ''' computed from the type and the node ID.
    ''' </summary>
    Dim txtCOBID(9) As TextBox
    ''' <summary>
    ''' Data byte boxes Data1 to Data8 sit in grid columns 6 to 13. The DLC combo decides how many
    ''' of them show, and verifyRowHEXDecimal treats the first hidden box as the end of the data.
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
    ''' SelectedIndex 0 to 14 follows the item order added in the constructor: 0 NMT, 1 time stamp,
    ''' 2 emergency, 3 to 6 TPDO1 to TPDO4, 7 TPDOx, 8 to 11 RPDO1 to RPDO4, 12 RPDOx, 13 TSDO, 14
    ''' RSDO. Every method here tests those numbers directly, so inserting or reordering items
    ''' changes the behaviour of the whole form.
    ''' </summary>
    Dim cmbObjType(9) As ComboBox
    ''' <summary>
    ''' The node ID box is read in the ID base. A yellow background on it is the signal
    ''' verifyRowHEXDecimal uses to refuse the row.
    ''' </summary>
    Dim txtNodeID(9) As TextBox
    ''' <summary>
    ''' NMT command chooser. Column 3 of a row holds at most one of this combo and txtCS_State, and
    ''' cmbObjType_SelectedIndexChanged decides which one, if any, is placed there.
    ''' </summary>
    Dim cmbCS_State(9) As ComboBox
    ''' <summary>
    ''' SDO command byte box. txtCS_State_Leave and txtData1_State_Leave keep it equal to Data1,
    ''' each writing the other in its own base.
    ''' </summary>
    Dim txtCS_State(9) As TextBox
    ''' <summary>
    ''' The items are the numbers 0 to 8, so SelectedIndex is the DLC value itself. Send_Click reads
    ''' it that way.
    ''' </summary>
    Dim cmbDLC(9) As ComboBox
    Dim btnCMD(9) As Button
    ''' <summary>
    ''' A checked RTR box forces DLC 0 through RTR_CheckedChanged, and any DLC above 0 clears it
    ''' again.
    ''' </summary>
    Dim chkRTR(9) As CheckBox
    ''' <summary>
    ''' True makes the node ID, COB-ID and CS boxes read in base 16 and written with a 0x prefix;
    ''' False makes them decimal. The constructor overwrites this default with the caller's choice,
    ''' and only setHEXDecimal changes it afterwards.
    ''' </summary>
    Dim IDUseHex As Boolean = True
    ''' <summary>
    ''' The same switch for the eight data boxes. It is kept apart from IDUseHex, so IDs and data
    ''' can be shown in different bases.
    ''' </summary>
    Dim DataUseHex As Boolean = True
    ''' <summary>
    ''' Holds the last state given to setSendButtonState. The constructor uses it to set the
    ''' starting Enabled state of each Send button.
    ''' </summary>
    Dim RUNing As Boolean = False
    ''' <summary>
    ''' Raised only from Send_Click, after the row has verified. Data always has eight elements;
    ''' only the first DLC of them are taken from the boxes, and the rest stay 0.
    ''' </summary>
    Public Event SentTransmitDataPacket(ByVal CANID As UInt32, ByVal DLC As Byte, ByVal Data() As Byte, ByVal RTR As Boolean)
    ''' <summary>
    ''' Saves every row into frmMain's array so the next Load can rebuild the grid. Each value is
    ''' parsed in the current base, so the stored numbers do not depend on how they were shown. A
    ''' blank box, text that fails to parse, or a value out of range is stored as -1, which Load
    ''' turns back into an empty box. Hidden data boxes are saved too, so their text comes back on
    ''' reopening.
    ''' </summary>
    Private Sub frmTransmitOnceCANOpen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim ms As String
        Dim val As UInt32
        For indx As Integer = 0 To 9
            frmMain.TransmitOnceCANOpen_closedWin_Value(indx).ObjIDtype_index = cmbObjType(indx).SelectedIndex
            ' The node ID comes first. A blank box is stored as -1 without attempting a parse.
            ms = Trim(txtNodeID(indx).Text)
            If ms.Length = 0 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).Node_ID = -1
            Else
                Try
                    If IDUseHex Then
                        ' A base 16 parse accepts an optional 0x prefix, so "0x05" and "5" both
                        ' give 5. A result that cannot fit the unsigned val, such as a negative
                        ' one, raises inside this Try and is handled by the Catch.
                        val = Convert.ToInt16(ms, 16)
                    Else
                        val = Convert.ToInt16(ms)
                    End If
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).Node_ID = -1
                    ' The GoTo skips the range test, which would otherwise run on whatever value
                    ' val still held from before.
                    GoTo ENDOFTHISROWOFNODEID
                End Try
                ' Node IDs up to 255 are accepted for saving. The stricter 0 to 127 limit is
                ' applied by txtNodeID_State_Leave while the user edits.
                If val < 0 Or val > 255 Then
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).Node_ID = -1
                    GoTo ENDOFTHISROWOFNODEID
                Else
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).Node_ID = val
                End If
            End If

' Both node ID paths meet here, and the rest of the row is saved whatever happened to the node ID.
ENDOFTHISROWOFNODEID:
            ' The DLC and RTR are stored as the combo index and the check state, so no parse can
            ' fail for them.
            frmMain.TransmitOnceCANOpen_closedWin_Value(indx).dlc_index = cmbDLC(indx).SelectedIndex
            frmMain.TransmitOnceCANOpen_closedWin_Value(indx).RTR = chkRTR(indx).Checked
            ' Every data byte follows one pattern: parse in the data base, store -1 on a failed
            ' parse or on a value above 255, and otherwise store the value. For example, with hex
            ' data "0xC8" is stored as 200 and "1FF" (511) as -1.
            If DataUseHex Then
                Try
                    ' Empty text raises in the base 16 parse just as it does in the decimal one,
                    ' so a blank data box is saved as -1 through this Catch.
                    val = Convert.ToUInt32(txtData1(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D1 = -1
                    ' The jump skips the range test below, which would otherwise check the
                    ' previous byte still held in val.
                    GoTo ENDOF_D1
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData1(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D1 = -1
                    GoTo ENDOF_D1
                End Try
            End If
            ' val is unsigned, so only the upper bound needs a test.
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D1 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D1 = val
            End If
' Each ENDOF_Dn label is where a failed parse of that byte lands, so saving moves straight on to
' the next byte.
ENDOF_D1:
            If DataUseHex Then
                Try
                    ' Data2 is saved exactly as Data1 was, with its own label. The same holds for
                    ' Data3 to Data8 below.
                    val = Convert.ToUInt32(txtData2(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D2 = -1
                    GoTo ENDOF_D2
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData2(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D2 = -1
                    GoTo ENDOF_D2
                End Try
            End If
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D2 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D2 = val
            End If
ENDOF_D2:
            If DataUseHex Then
                Try
                    val = Convert.ToUInt32(txtData3(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D3 = -1
                    GoTo ENDOF_D3
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData3(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D3 = -1
                    GoTo ENDOF_D3
                End Try
            End If
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D3 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D3 = val
            End If
ENDOF_D3:
            If DataUseHex Then
                Try
                    val = Convert.ToUInt32(txtData4(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D4 = -1
                    GoTo ENDOF_D4
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData4(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D4 = -1
                    GoTo ENDOF_D4
                End Try
            End If
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D4 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D4 = val
            End If
ENDOF_D4:
            If DataUseHex Then
                Try
                    val = Convert.ToUInt32(txtData5(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D5 = -1
                    GoTo ENDOF_D5
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData5(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D5 = -1
                    GoTo ENDOF_D5
                End Try
            End If
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D5 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D5 = val
            End If
ENDOF_D5:
            If DataUseHex Then
                Try
                    val = Convert.ToUInt32(txtData6(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D6 = -1
                    GoTo ENDOF_D6
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData6(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D6 = -1
                    GoTo ENDOF_D6
                End Try
            End If
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D6 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D6 = val
            End If
ENDOF_D6:
            If DataUseHex Then
                Try
                    val = Convert.ToUInt32(txtData7(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D7 = -1
                    GoTo ENDOF_D7
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData7(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D7 = -1
                    GoTo ENDOF_D7
                End Try
            End If
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D7 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D7 = val
            End If
ENDOF_D7:
            ' Data8 is saved even when the DLC hides it, so a byte typed before the DLC was
            ' lowered is still there after reopening.
            If DataUseHex Then
                Try
                    val = Convert.ToUInt32(txtData8(indx).Text, 16)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D8 = -1
                    GoTo ENDOF_D8
                End Try
            Else
                Try
                    val = Convert.ToUInt32(txtData8(indx).Text)
                Catch ex As Exception
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D8 = -1
                    GoTo ENDOF_D8
                End Try
            End If
            If val > 255 Then
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D8 = -1
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D8 = val
            End If
ENDOF_D8:
            ' Only TPDOx (7) and RPDOx (12) rows let the user type the COB-ID, so only they save
            ' it. For every other type Load rebuilds the COB-ID from the type and node ID, and
            ' SpecialCOBID tells Load which of the two cases applies.
            If cmbObjType(indx).SelectedIndex = 7 Or cmbObjType(indx).SelectedIndex = 12 Then  ' pdox
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).SpecialCOBID = True
                ' ms is used only for the blank test; the parse below reads the box text again.
                ms = Trim(txtCOBID(indx).Text)
                If ms = "" Then
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).COBID = -1
                Else
                    Try
                        If IDUseHex Then
                            ' Convert.ToUInt16 limits the text to 65535, and the 2047 test then
                            ' limits it to an 11-bit identifier. For example, "0x800" (2048) is
                            ' stored as -1 and "0x7FF" as 2047.
                            val = Convert.ToUInt16(txtCOBID(indx).Text, 16)
                        Else
                            val = Convert.ToUInt16(txtCOBID(indx).Text)                              ' decimal value
                        End If
                    Catch ex As Exception
                        frmMain.TransmitOnceCANOpen_closedWin_Value(indx).COBID = -1
                        GoTo ENDOFWITHCOBIDFORPDOX
                    End Try
                    If val > 2047 Then
                        frmMain.TransmitOnceCANOpen_closedWin_Value(indx).COBID = -1
                        GoTo ENDOFWITHCOBIDFORPDOX
                    End If
                    frmMain.TransmitOnceCANOpen_closedWin_Value(indx).COBID = val
                End If
            Else
                frmMain.TransmitOnceCANOpen_closedWin_Value(indx).SpecialCOBID = False
            End If
' Every path through the row ends here before the loop moves on to the next row.
ENDOFWITHCOBIDFORPDOX:
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the values FormClosed saved, and the order of steps in each row
    ''' matters. The node ID is set before the type handler runs, because that handler derives the
    ''' COB-ID from it. The PDOx COB-ID, the data bytes and the DLC are written after the handler,
    ''' because it overwrites them. RTR comes last, because checking it drives the DLC to 0.
    ''' </summary>
    Private Sub frmTransmitOnceCANOpen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ReDim Preserve on an array that is Nothing creates it with one element, index 0.
        ' Send_Click expects the list to exist and treats a length of 1 as holding no entries yet.
        If frmMain.CANOpenTPDOx_FromOnce Is Nothing Then
            ReDim Preserve frmMain.CANOpenTPDOx_FromOnce(0)
        End If
        If frmMain.CANOpenRPDOx_FromOnce Is Nothing Then
            ReDim Preserve frmMain.CANOpenRPDOx_FromOnce(0)
        End If
        For indx As Integer = 0 To 9
            ' A stored -1 gives a blank box. For types that need a node ID, the type handler
            ' called below then fills in 1.
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).Node_ID = -1 Then
                txtNodeID(indx).Text = ""
            Else
                If IDUseHex Then
                    ' Written with the 0x prefix and two hex digits; for example 10 becomes
                    ' "0x0A". The base 16 parses elsewhere accept that prefix.
                    txtNodeID(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).Node_ID.ToString("X2")
                Else
                    txtNodeID(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).Node_ID)
                End If
            End If
            ' Setting SelectedIndex raises the handler only when the index actually changes. The
            ' constructor set index i before attaching the handler, so this direct call makes sure
            ' each row's layout is built at least once. When the index does change, the handler
            ' runs twice with the same result.
            cmbObjType(indx).SelectedIndex = frmMain.TransmitOnceCANOpen_closedWin_Value(indx).ObjIDtype_index
            cmbObjType_SelectedIndexChanged(cmbObjType(indx), e)

            ' Only PDOx rows bring back a saved COB-ID. The handler leaves their box text alone,
            ' while for other types it has just computed the COB-ID.
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).SpecialCOBID Then
                If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).COBID = -1 Then
                    txtCOBID(indx).Text = ""
                Else
                    Try
                        If IDUseHex Then
                            ' Format X has no width, so 0x1A5 is written as "0x1A5" without
                            ' padding.
                            txtCOBID(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).COBID.ToString("X")
                        Else
                            txtCOBID(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).COBID)
                        End If
                    Catch ex As Exception
                        txtCOBID(indx).Text = ""
                    End Try

                End If
            End If
            ' Each data byte uses the same scheme: -1 restores a blank box, and any other value is
            ' written in the data base.
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D1 = -1 Then
                txtData1(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData1(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D1.ToString("X2")
                Else
                    txtData1(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D1)
                End If
                ' Calling the Leave handler copies the restored Data1 into the row's command
                ' control. On an NMT row it selects the matching item in cmbCS_State; on an SDO
                ' row it writes txtCS_State. On other rows it does nothing.
                txtData1_State_Leave(txtData1(indx), e)
            End If
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D2 = -1 Then
                txtData2(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData2(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D2.ToString("X2")
                Else
                    txtData2(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D2)
                End If
                ' On an NMT row this checks Data2 again as a destination node and turns it yellow
                ' above 127. On other rows it only checks that the byte parses.
                txtData2_State_Leave(txtData2(indx), e)
            End If
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D3 = -1 Then
                txtData3(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData3(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D3.ToString("X2")
                Else
                    txtData3(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D3)
                End If
            End If
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D4 = -1 Then
                txtData4(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData4(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D4.ToString("X2")
                Else
                    txtData4(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D4)
                End If
            End If
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D5 = -1 Then
                txtData5(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData5(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D5.ToString("X2")
                Else
                    txtData5(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D5)
                End If
            End If
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D6 = -1 Then
                txtData6(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData6(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D6.ToString("X2")
                Else
                    txtData6(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D6)
                End If
            End If
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D7 = -1 Then
                txtData7(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData7(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D7.ToString("X2")
                Else
                    txtData7(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D7)
                End If
            End If
            If frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D8 = -1 Then
                txtData8(indx).Text = ""
            Else
                If DataUseHex Then
                    txtData8(indx).Text = "0x" + frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D8.ToString("X2")
                Else
                    txtData8(indx).Text = Convert.ToString(frmMain.TransmitOnceCANOpen_closedWin_Value(indx).D8)
                End If
            End If

            ' Restoring the DLC here overrides the default the type handler chose. If the index
            ' changes, CmbDLC_SelectedIndexChanged updates which data boxes show and, for a DLC
            ' above 0, clears RTR.
            cmbDLC(indx).SelectedIndex = frmMain.TransmitOnceCANOpen_closedWin_Value(indx).dlc_index
            ' SDO rows have the CS text box in column 3, and it is made editable here.
            If cmbObjType(indx).SelectedIndex = 13 Or cmbObjType(indx).SelectedIndex = 14 Then
                txtCS_State(indx).Enabled = True
            End If
            ' Restored last: a checked RTR makes RTR_CheckedChanged set DLC 0 and hide the data
            ' boxes, which an earlier step would otherwise undo. Setting it to the value it
            ' already has raises no event.
            chkRTR(indx).Checked = frmMain.TransmitOnceCANOpen_closedWin_Value(indx).RTR
        Next
    End Sub
    ''' <summary>
    ''' Takes the bases the caller uses for IDs and data, then builds ten rows of controls and
    ''' places them in tloData by column and row. Every control's Name is set to its row number, so
    ''' the handlers shared by all rows can find their row. Each control gets its initial value
    ''' before its handler is attached, so no handler runs during construction; Load runs the type
    ''' handler later.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)
        Dim i As Integer
        InitializeComponent()
        IDUseHex = IDusedHex
        DataUseHex = DataUsedHex
        Me.Text = "Transmit Once with CANOpen"
        For i = 0 To 9
            txtCOBID(i) = New TextBox
            ' Assigning the Integer i to Name stores its text, for example "3". The handlers turn
            ' it back into a number with Dim index As Integer = sender.name.
            txtCOBID(i).Name = i
            ' The COB-ID box starts read-only, and only the PDOx types enable it.
            txtCOBID(i).Enabled = False
            txtData1(i) = New TextBox
            txtData2(i) = New TextBox
            txtData3(i) = New TextBox
            txtData4(i) = New TextBox
            txtData5(i) = New TextBox
            txtData6(i) = New TextBox
            txtData7(i) = New TextBox
            txtData8(i) = New TextBox
            ' Grid columns are: 0 type, 1 node ID, 2 COB-ID, 3 NMT or SDO command, 4 DLC, 5 RTR, 6
            ' to 13 Data1 to Data8, and 14 Send.
            tloData.Controls.Add(txtCOBID(i), 2, i)
            tloData.Controls.Add(txtData1(i), 6, i)
            tloData.Controls.Add(txtData2(i), 7, i)
            tloData.Controls.Add(txtData3(i), 8, i)
            tloData.Controls.Add(txtData4(i), 9, i)
            tloData.Controls.Add(txtData5(i), 10, i)
            tloData.Controls.Add(txtData6(i), 11, i)
            tloData.Controls.Add(txtData7(i), 12, i)
            tloData.Controls.Add(txtData8(i), 13, i)
            txtData1(i).Name = i
            ' Only Data1 and Data2 get Leave handlers. Data1's keeps the command controls in step,
            ' and Data2's checks the NMT destination node.
            AddHandler txtData1(i).Leave, AddressOf txtData1_State_Leave
            txtData2(i).Name = i
            AddHandler txtData2(i).Leave, AddressOf txtData2_State_Leave
            txtNodeID(i) = New TextBox
            ' The default node ID is the row number. For rows 0 to 9 that text means the same
            ' value in hex and in decimal.
            txtNodeID(i).Text = i
            txtNodeID(i).Name = i
            tloData.Controls.Add(txtNodeID(i), 1, i)
            AddHandler txtNodeID(i).Leave, AddressOf txtNodeID_State_Leave
            btnCMD(i) = New Button
            btnCMD(i).Text = "Send"
            btnCMD(i).Name = i
            btnCMD(i).Dock = DockStyle.Fill
            tloData.Controls.Add(btnCMD(i), 14, i)
            AddHandler btnCMD(i).Click, AddressOf Send_Click
            ' RUNing is False at this point, so Send stays disabled until setSendButtonState
            ' passes True.
            btnCMD(i).Enabled = RUNing
            cmbObjType(i) = New ComboBox
            cmbObjType(i).DropDownStyle = ComboBoxStyle.DropDownList
            cmbObjType(i).Items.Clear()
            ' The order of these items fixes the index numbers tested throughout the class, from 0
            ' for NMT to 14 for RSDO.
            cmbObjType(i).Items.Add("NMT")
            cmbObjType(i).Items.Add("TIME Stamp")
            cmbObjType(i).Items.Add("Emergency")
            cmbObjType(i).Items.Add("TPDO1")
            cmbObjType(i).Items.Add("TPDO2")
            cmbObjType(i).Items.Add("TPDO3")
            cmbObjType(i).Items.Add("TPDO4")
            cmbObjType(i).Items.Add("TPDOx")
            cmbObjType(i).Items.Add("RPDO1")
            cmbObjType(i).Items.Add("RPDO2")
            cmbObjType(i).Items.Add("RPDO3")
            cmbObjType(i).Items.Add("RPDO4")
            cmbObjType(i).Items.Add("RPDOx")
            cmbObjType(i).Items.Add("TSDO")
            cmbObjType(i).Items.Add("RSDO")
            ' Row i starts on type i, so the ten rows first show NMT through RPDO2. The index is
            ' set before AddHandler, so no event fires yet.
            cmbObjType(i).SelectedIndex = i
            cmbObjType(i).Name = i
            tloData.Controls.Add(cmbObjType(i), 0, i)
            AddHandler cmbObjType(i).SelectedIndexChanged, AddressOf cmbObjType_SelectedIndexChanged
            cmbDLC(i) = New ComboBox
            cmbDLC(i).DropDownStyle = ComboBoxStyle.DropDownList
            cmbDLC(i).Items.Clear()
            Dim s As Integer
            ' Items 0 to 8 make SelectedIndex equal to the DLC that Send_Click reads.
            For s = 0 To 8
                cmbDLC(i).Items.Add(s)
            Next
            cmbDLC(i).Name = i
            ' The default is DLC 8. It is set before its handler is attached, so data box
            ' visibility is left to the type handler.
            cmbDLC(i).SelectedIndex = 8
            tloData.Controls.Add(cmbDLC(i), 4, i)
            AddHandler cmbDLC(i).SelectedIndexChanged, AddressOf CmbDLC_SelectedIndexChanged
            chkRTR(i) = New CheckBox
            chkRTR(i).Checked = False
            chkRTR(i).Name = i
            AddHandler chkRTR(i).CheckedChanged, AddressOf RTR_CheckedChanged
            tloData.Controls.Add(chkRTR(i), 5, i)
            ' Item order 0 to 4 matches the command bytes that cmbCS_State_SelectedIndexChanged
            ' writes into Data1 and the values that txtData1_State_Leave maps back.
            cmbCS_State(i) = New ComboBox
            cmbCS_State(i).DropDownStyle = ComboBoxStyle.DropDownList
            cmbCS_State(i).Items.Clear()
            cmbCS_State(i).Items.Add("Start")
            cmbCS_State(i).Items.Add("Stop")
            cmbCS_State(i).Items.Add("Enter Pre-Op")
            cmbCS_State(i).Items.Add("Reset Node")
            cmbCS_State(i).Items.Add("Reset Communication")
            cmbCS_State(i).Name = i
            AddHandler cmbCS_State(i).SelectedIndexChanged, AddressOf cmbCS_State_SelectedIndexChanged
            ' Neither CS control is added to the grid here. cmbObjType_SelectedIndexChanged adds
            ' one of them to column 3 for NMT or SDO rows.
            txtCS_State(i) = New TextBox
            txtCS_State(i).Name = i
            AddHandler txtCS_State(i).Leave, AddressOf txtCS_State_Leave
        Next
    End Sub
    ''' <summary>
    ''' A row with RTR checked carries no data. The DLC is set to 0, which hides every data box
    ''' through CmbDLC_SelectedIndexChanged. Unchecking gives a time stamp row, whose DLC combo is
    ''' locked, its six bytes back; other rows keep the DLC as it is.
    ''' </summary>
    Private Sub RTR_CheckedChanged(sender As Object, e As EventArgs)
        ' The late-bound reads of sender.name and sender.checked rely on Option Strict being Off.
        Dim indx As Integer = sender.name
        If sender.checked Then
            cmbDLC(indx).SelectedIndex = 0
        ElseIf cmbObjType(indx).SelectedIndex = 1 Then
            cmbDLC(indx).SelectedIndex = 6
        End If
    End Sub
    ''' <summary>
    ''' Checks one row before sending and returns True only if the row can be sent. Each bad field
    ''' turns yellow, and fields that pass go back to the window color. The node ID is not parsed
    ''' here; a yellow highlight left by txtNodeID_State_Leave, or a blank box, fails the row. The two
    ''' parameters choose the base for the COB-ID and for the data bytes.
    ''' </summary>
    Private Function verifyRowHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean, ByVal row As Integer) As Boolean
        ' invalidData gathers the failures that do not stop the check, such as a blank COB-ID or a
        ' blank data byte inside the DLC, so that later fields still get highlighted.
        Dim invalidData As Boolean = False
        Dim ms As String
        Dim val As UInt32
        ' Yellow left by the Leave handler, or a blank box as Load restores a saved -1, marks an
        ' invalid node ID. The row is refused without checking anything else.
        If txtNodeID(row).BackColor = Color.Yellow Or Trim(txtNodeID(row).Text) = "" Then
            invalidData = True
            Return False
        End If
        ' The COB-ID check; the two branches differ only in base. A blank box is flagged and
        ' checking goes on, while a value above 2047 or an unparsable one returns at once.
        If CANIDUseHexParameter Then
            ms = Trim(txtCOBID(row).Text)
            If ms.Length = 0 Then
                txtCOBID(row).BackColor = Color.Yellow
                invalidData = True
            Else
                Try
                    val = Convert.ToUInt32(ms, 16)
                    If val > 2047 Then
                        txtCOBID(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                    ' COB-ID 0 is accepted only on an NMT row. For example, a TPDOx row whose box
                    ' holds "0x0" is refused.
                    If val = 0 And cmbObjType(row).SelectedIndex <> 0 Then
                        txtCOBID(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                Catch ex As Exception
                    txtCOBID(row).BackColor = Color.Yellow
                    invalidData = True
                    Return False
                End Try
                ' Reached only when the value passed, so a box left yellow by an earlier attempt
                ' goes back to normal.
                txtCOBID(row).BackColor = SystemColors.Window
            End If
        Else
            ms = Trim(txtCOBID(row).Text)
            If ms.Length = 0 Then
                txtCOBID(row).BackColor = Color.Yellow
                invalidData = True
            Else
                Try
                    val = Convert.ToUInt32(ms)
                    If val > 2047 Then
                        txtCOBID(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                    ' The same zero rule as the hex branch. Here the decimal parse also refuses a
                    ' 0x prefix, so hex text left in the box fails.
                    If val = 0 And cmbObjType(row).SelectedIndex <> 0 Then
                        txtCOBID(row).BackColor = Color.Yellow
                        invalidData = True
                        Return False
                    End If
                Catch ex As Exception
                    txtCOBID(row).BackColor = Color.Yellow
                    invalidData = True
                    Return False
                End Try
                txtCOBID(row).BackColor = SystemColors.Window
            End If
        End If
        ' Checks the data bytes, walking Data1 to Data8 in order. The loop runs over all ten rows
        ' but acts only on the one equal to row. Checking stops at the first hidden box, since
        ' CmbDLC_SelectedIndexChanged hides boxes past the DLC. It also stops after a blank box,
        ' because the next box's test sits inside the Else branch that a blank box skips.
        If DataUseHexParameter Then '  using Hex value
            For index As Integer = 0 To 9
                If index = row Then
                    If txtData1(index).Visible = False Then
                        Exit For
                    End If
                    ms = Trim(txtData1(index).Text)
                    If ms.Length = 0 Then
                        ' A blank box fails only if the DLC reaches it: Data1 needs DLC 1 or more,
                        ' Data2 needs 2, and so on. For example, after a type change all eight
                        ' boxes may show while the DLC is 3. With Data1 to Data3 filled and Data4
                        ' blank, the Data4 test sees index 3, which is not above 3, so the row
                        ' passes.
                        If cmbDLC(index).SelectedIndex > 0 Then
                            txtData1(index).BackColor = Color.Yellow
                            invalidData = True
                        End If
                    Else
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            ' An out-of-range or unparsable byte jumps to the end of the loop with
                            ' invalidData set, and no later box is checked.
                            If val > 255 Then
                                txtData1(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo ENDOFVERIFICATION
                            End If
                        Catch ex As Exception
                            txtData1(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo ENDOFVERIFICATION
                        End Try
                        ' Clears any highlight left from an earlier attempt before moving on to
                        ' Data2.
                        txtData1(index).BackColor = SystemColors.Window
                        If txtData2(index).Visible = False Then
                            Exit For
                        End If
                        ms = Trim(txtData2(index).Text)
                        If ms.Length = 0 Then
                            If cmbDLC(index).SelectedIndex > 1 Then
                                txtData2(index).BackColor = Color.Yellow
                                invalidData = True
                            End If
                        Else
                            Try
                                val = Convert.ToUInt32(ms, 16)
                                If val > 255 Then
                                    txtData2(index).BackColor = Color.Yellow
                                    invalidData = True
                                    GoTo ENDOFVERIFICATION
                                End If
                            Catch ex As Exception
                                txtData2(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo ENDOFVERIFICATION
                            End Try
                            txtData2(index).BackColor = SystemColors.Window
                            If txtData3(index).Visible = False Then
                                Exit For
                            End If
                            ms = Trim(txtData3(index).Text)
                            If ms.Length = 0 Then
                                If cmbDLC(index).SelectedIndex > 2 Then
                                    txtData3(index).BackColor = Color.Yellow
                                    invalidData = True
                                End If
                            Else
                                Try
                                    val = Convert.ToUInt32(ms, 16)
                                    If val > 255 Then
                                        txtData3(index).BackColor = Color.Yellow
                                        invalidData = True
                                        GoTo ENDOFVERIFICATION
                                    End If
                                Catch ex As Exception
                                    txtData3(index).BackColor = Color.Yellow
                                    invalidData = True
                                    GoTo ENDOFVERIFICATION
                                End Try
                                txtData3(index).BackColor = SystemColors.Window
                                If txtData4(index).Visible = False Then
                                    Exit For
                                End If
                                ms = Trim(txtData4(index).Text)
                                If ms.Length = 0 Then
                                    ' Data4 must be filled only for DLC 4 or more. A visible but
                                    ' blank Data4 under a lower DLC ends the walk without failing.
                                    If cmbDLC(index).SelectedIndex > 3 Then
                                        txtData4(index).BackColor = Color.Yellow
                                        invalidData = True
                                    End If
                                Else
                                    Try
                                        val = Convert.ToUInt32(ms, 16)
                                        If val > 255 Then
                                            txtData4(index).BackColor = Color.Yellow
                                            invalidData = True
                                            GoTo ENDOFVERIFICATION
                                        End If
                                    Catch ex As Exception
                                        txtData4(index).BackColor = Color.Yellow
                                        invalidData = True
                                        GoTo ENDOFVERIFICATION
                                    End Try
                                    txtData4(index).BackColor = SystemColors.Window
                                    If txtData5(index).Visible = False Then
                                        Exit For
                                    End If
                                    ms = Trim(txtData5(index).Text)
                                    If ms.Length = 0 Then
                                        If cmbDLC(index).SelectedIndex > 4 Then
                                            txtData5(index).BackColor = Color.Yellow
                                            invalidData = True
                                        End If
                                    Else
                                        Try
                                            val = Convert.ToUInt32(ms, 16)
                                            If val > 255 Then
                                                txtData5(index).BackColor = Color.Yellow
                                                invalidData = True
                                                GoTo ENDOFVERIFICATION
                                            End If
                                        Catch ex As Exception
                                            txtData5(index).BackColor = Color.Yellow
                                            invalidData = True
                                            GoTo ENDOFVERIFICATION
                                        End Try
                                        txtData5(index).BackColor = SystemColors.Window
                                        If txtData6(index).Visible = False Then
                                            Exit For
                                        End If
                                        ms = Trim(txtData6(index).Text)
                                        If ms.Length = 0 Then
                                            If cmbDLC(index).SelectedIndex > 5 Then
                                                txtData6(index).BackColor = Color.Yellow
                                                invalidData = True
                                            End If
                                        Else
                                            Try
                                                val = Convert.ToUInt32(ms, 16)
                                                If val > 255 Then
                                                    txtData6(index).BackColor = Color.Yellow
                                                    invalidData = True
                                                    GoTo ENDOFVERIFICATION
                                                End If
                                            Catch ex As Exception
                                                txtData6(index).BackColor = Color.Yellow
                                                invalidData = True
                                                GoTo ENDOFVERIFICATION
                                            End Try
                                            txtData6(index).BackColor = SystemColors.Window
                                            If txtData7(index).Visible = False Then
                                                Exit For
                                            End If
                                            ms = Trim(txtData7(index).Text)
                                            If ms.Length = 0 Then
                                                If cmbDLC(index).SelectedIndex > 6 Then
                                                    txtData7(index).BackColor = Color.Yellow
                                                    invalidData = True
                                                End If
                                            Else
                                                Try
                                                    val = Convert.ToUInt32(ms, 16)
                                                    If val > 255 Then
                                                        txtData7(index).BackColor = Color.Yellow
                                                        invalidData = True
                                                        GoTo ENDOFVERIFICATION
                                                    End If
                                                Catch ex As Exception
                                                    txtData7(index).BackColor = Color.Yellow
                                                    invalidData = True
                                                    GoTo ENDOFVERIFICATION
                                                End Try
                                                txtData7(index).BackColor = SystemColors.Window
                                                If txtData8(index).Visible = False Then
                                                    Exit For
                                                End If
                                                ms = Trim(txtData8(index).Text)
                                                If ms.Length = 0 Then
                                                    ' Data8 is the last box, so only DLC 8 makes a blank
                                                    ' one fail.
                                                    If cmbDLC(index).SelectedIndex > 7 Then
                                                        txtData8(index).BackColor = Color.Yellow
                                                        invalidData = True
                                                    End If
                                                Else
                                                    Try
                                                        val = Convert.ToUInt32(ms, 16)
                                                        If val > 255 Then
                                                            txtData8(index).BackColor = Color.Yellow
                                                            invalidData = True
                                                            GoTo ENDOFVERIFICATION
                                                        End If
                                                    Catch ex As Exception
                                                        txtData8(index).BackColor = Color.Yellow
                                                        invalidData = True
                                                        GoTo ENDOFVERIFICATION
                                                    End Try
                                                    txtData8(index).BackColor = SystemColors.Window
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
' Reached after a bad byte. The loop then runs out over the rows that do not match.
ENDOFVERIFICATION:
            Next
        Else            '  using decimal value
            ' The same walk as the hex branch, but parsing in base 10, so a 0x prefix fails here.
            ' For example, "0x10" is flagged while "16" passes.
            For index As Integer = 0 To 9
                If index = row Then
                    If txtData1(index).Visible = False Then
                        Exit For
                    End If
                    ms = Trim(txtData1(index).Text)
                    If ms.Length = 0 Then
                        If cmbDLC(index).SelectedIndex > 0 Then
                            txtData1(index).BackColor = Color.Yellow
                            invalidData = True
                        End If
                    Else
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData1(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_VERIFY_ROW
                            End If
                        Catch ex As Exception
                            txtData1(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_VERIFY_ROW
                        End Try
                        txtData1(index).BackColor = SystemColors.Window
                        If txtData2(index).Visible = False Then
                            Exit For
                        End If
                        ms = Trim(txtData2(index).Text)
                        If ms.Length = 0 Then
                            If cmbDLC(index).SelectedIndex > 1 Then
                                txtData2(index).BackColor = Color.Yellow
                                invalidData = True
                            End If
                        Else
                            Try
                                val = Convert.ToUInt32(ms)
                                If val > 255 Then
                                    txtData2(index).BackColor = Color.Yellow
                                    invalidData = True
                                    GoTo END_OF_VERIFY_ROW
                                End If
                            Catch ex As Exception
                                txtData2(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_VERIFY_ROW
                            End Try
                            txtData2(index).BackColor = SystemColors.Window
                            If txtData3(index).Visible = False Then
                                Exit For
                            End If
                            ms = Trim(txtData3(index).Text)
                            If ms.Length = 0 Then
                                If cmbDLC(index).SelectedIndex > 2 Then
                                    txtData3(index).BackColor = Color.Yellow
                                    invalidData = True
                                End If
                            Else
                                Try
                                    val = Convert.ToUInt32(ms)
                                    If val > 255 Then
                                        txtData3(index).BackColor = Color.Yellow
                                        invalidData = True
                                        GoTo END_OF_VERIFY_ROW
                                    End If
                                Catch ex As Exception
                                    txtData3(index).BackColor = Color.Yellow
                                    invalidData = True
                                    GoTo END_OF_VERIFY_ROW
                                End Try
                                txtData3(index).BackColor = SystemColors.Window
                                If txtData4(index).Visible = False Then
                                    Exit For
                                End If
                                ms = Trim(txtData4(index).Text)
                                If ms.Length = 0 Then
                                    If cmbDLC(index).SelectedIndex > 3 Then
                                        txtData4(index).BackColor = Color.Yellow
                                        invalidData = True
                                    End If
                                Else
                                    Try
                                        val = Convert.ToUInt32(ms)
                                        If val > 255 Then
                                            txtData4(index).BackColor = Color.Yellow
                                            invalidData = True
                                            GoTo END_OF_VERIFY_ROW
                                        End If
                                    Catch ex As Exception
                                        txtData4(index).BackColor = Color.Yellow
                                        invalidData = True
                                        GoTo END_OF_VERIFY_ROW
                                    End Try
                                    txtData4(index).BackColor = SystemColors.Window
                                    If txtData5(index).Visible = False Then
                                        Exit For
                                    End If
                                    ms = Trim(txtData5(index).Text)
                                    If ms.Length = 0 Then
                                        If cmbDLC(index).SelectedIndex > 4 Then
                                            txtData5(index).BackColor = Color.Yellow
                                            invalidData = True
                                        End If
                                    Else
                                        Try
                                            val = Convert.ToUInt32(ms)
                                            If val > 255 Then
                                                txtData5(index).BackColor = Color.Yellow
                                                invalidData = True
                                                GoTo END_OF_VERIFY_ROW
                                            End If
                                        Catch ex As Exception
                                            txtData5(index).BackColor = Color.Yellow
                                            invalidData = True
                                            GoTo END_OF_VERIFY_ROW
                                        End Try
                                        txtData5(index).BackColor = SystemColors.Window
                                        If txtData6(index).Visible = False Then
                                            Exit For
                                        End If
                                        ms = Trim(txtData6(index).Text)
                                        If ms.Length = 0 Then
                                            If cmbDLC(index).SelectedIndex > 5 Then
                                                txtData6(index).BackColor = Color.Yellow
                                                invalidData = True
                                            End If
                                        Else
                                            Try
                                                val = Convert.ToUInt32(ms)
                                                If val > 255 Then
                                                    txtData6(index).BackColor = Color.Yellow
                                                    invalidData = True
                                                    GoTo END_OF_VERIFY_ROW
                                                End If
                                            Catch ex As Exception
                                                txtData6(index).BackColor = Color.Yellow
                                                invalidData = True
                                                GoTo END_OF_VERIFY_ROW
                                            End Try
                                            txtData6(index).BackColor = SystemColors.Window
                                            If txtData7(index).Visible = False Then
                                                Exit For
                                            End If
                                            ms = Trim(txtData7(index).Text)
                                            If ms.Length = 0 Then
                                                If cmbDLC(index).SelectedIndex > 6 Then
                                                    txtData7(index).BackColor = Color.Yellow
                                                    invalidData = True
                                                End If
                                            Else
                                                Try
                                                    val = Convert.ToUInt32(ms)
                                                    If val > 255 Then
                                                        txtData7(index).BackColor = Color.Yellow
                                                        invalidData = True
                                                        GoTo END_OF_VERIFY_ROW
                                                    End If
                                                Catch ex As Exception
                                                    txtData7(index).BackColor = Color.Yellow
                                                    invalidData = True
                                                    GoTo END_OF_VERIFY_ROW
                                                End Try
                                                txtData7(index).BackColor = SystemColors.Window
                                                If txtData8(index).Visible = False Then
                                                    Exit For
                                                End If
                                                ms = Trim(txtData8(index).Text)
                                                If ms.Length = 0 Then
                                                    If cmbDLC(index).SelectedIndex > 7 Then
                                                        txtData8(index).BackColor = Color.Yellow
                                                        invalidData = True
                                                    End If
                                                Else
                                                    Try
                                                        val = Convert.ToUInt32(ms)
                                                        If val > 255 Then
                                                            txtData8(index).BackColor = Color.Yellow
                                                            invalidData = True
                                                            GoTo END_OF_VERIFY_ROW
                                                        End If
                                                    Catch ex As Exception
                                                        txtData8(index).BackColor = Color.Yellow
                                                        invalidData = True
                                                        GoTo END_OF_VERIFY_ROW
                                                    End Try
                                                    txtData8(index).BackColor = SystemColors.Window
                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
' The decimal branch's equivalent of ENDOFVERIFICATION.
END_OF_VERIFY_ROW:
            Next
        End If
        ' invalidData becomes True as soon as any field has been flagged.
        Return Not (invalidData)
    End Function

    ''' <summary>
    ''' Switches the bases used to show IDs and data, rewriting the box text so each value keeps its
    ''' number. ID boxes change only when the ID base changes, and data boxes only when the data
    ''' base does. Each box is parsed in the old base and written in the new one. A box that fails
    ''' turns yellow, one message at the end reports failures, and the new bases are stored either
    ''' way.
    ''' </summary>
    Public Sub setHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean)
        Dim invalidData As Boolean = False
        Dim ms As String
        Dim val As UInt32
        ' The ID boxes: COB-ID, node ID and, on SDO rows, the CS box.
        If IDUseHex <> CANIDUseHexParameter Then
            ' Decimal to hex. For example, COB-ID "385" becomes "0x181" and node ID "10" becomes
            ' "0x0A".
            If CANIDUseHexParameter Then    ' hex
                For index As Integer = 0 To 9
                    ms = Trim(txtCOBID(index).Text)
                    ' Length is used as a Boolean, where any nonzero length counts as True, so
                    ' blank boxes are left as they are.
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            ' A COB-ID above 2047 keeps its decimal text and is flagged.
                            If val > 2047 Then
                                txtCOBID(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERTION_OF_COBID
                            End If
                        Catch ex As Exception
                            txtCOBID(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERTION_OF_COBID
                        End Try
                        txtCOBID(index).BackColor = SystemColors.Window
                        txtCOBID(index).Text = "0x" + val.ToString("X")
                    End If
END_OF_CONVERTION_OF_COBID:
                    ms = Trim(txtNodeID(index).Text)
                    If ms.Length Then
                        Try
                            ' Convert.ToByte limits the node ID to 0 to 255 before the 127 test.
                            ' For example, "300" goes to the Catch, while "200" parses and then
                            ' fails the test.
                            val = Convert.ToByte(ms)
                            If val > 127 Then
                                txtNodeID(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERTION_OF_NID
                            End If
                        Catch ex As Exception
                            txtNodeID(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERTION_OF_NID
                        End Try
                        txtNodeID(index).BackColor = SystemColors.Window
                        txtNodeID(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERTION_OF_NID:
                    ' Only SDO rows have the CS text box in the grid, so only theirs is converted.
                    ' Any byte from 0 to 255 is accepted.
                    If cmbObjType(index).SelectedIndex = 13 Or cmbObjType(index).SelectedIndex = 14 Then
                        ms = Trim(txtCS_State(index).Text)
                        If ms.Length Then
                            Try
                                val = Convert.ToByte(ms)
                            Catch ex As Exception
                                txtCS_State(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERTION_OF_CS
                            End Try
                            txtCS_State(index).BackColor = SystemColors.Window
                            txtCS_State(index).Text = "0x" + val.ToString("X2")
                        End If
                    End If
END_OF_CONVERTION_OF_CS:
                Next
            Else
                ' Hex to decimal. The base 16 parse takes text with or without 0x, so "0x7FF" and
                ' "7FF" both become "2047".
                For index As Integer = 0 To 9
                    ms = Trim(txtCOBID(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 2047 Then
                                txtCOBID(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERTION_OF_COBID_B
                            End If
                        Catch ex As Exception
                            txtCOBID(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERTION_OF_COBID_B
                        End Try
                        txtCOBID(index).BackColor = SystemColors.Window
                        txtCOBID(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERTION_OF_COBID_B:
                    ms = Trim(txtNodeID(index).Text)
                    If ms.Length Then
                        Try
                            ' The node ID read as hex; for example "0x0A" becomes "10" and "0x80"
                            ' is flagged as above 127.
                            val = Convert.ToByte(ms, 16)
                            If val > 127 Then
                                txtNodeID(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERTION_OF_NID_B
                            End If
                        Catch ex As Exception
                            txtNodeID(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERTION_OF_NID_B
                        End Try
                        txtNodeID(index).BackColor = SystemColors.Window
                        txtNodeID(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERTION_OF_NID_B:
                    If cmbObjType(index).SelectedIndex = 13 Or cmbObjType(index).SelectedIndex = 14 Then
                        ms = Trim(txtCS_State(index).Text)
                        If ms.Length Then
                            Try
                                ' The CS byte read as hex; for example "0x40" becomes "64".
                                val = Convert.ToByte(ms, 16)
                            Catch ex As Exception
                                txtCS_State(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERTION_OF_CS_B
                            End Try
                            txtCS_State(index).BackColor = SystemColors.Window
                            txtCS_State(index).Text = Convert.ToString(val)
                        End If
                    End If
END_OF_CONVERTION_OF_CS_B:
                Next
            End If
        End If
        ' Data boxes are converted one by one, hidden ones too, and empty ones are passed over. A box
        ' that fails keeps its text, and the boxes after it are still converted.
        If DataUseHex <> DataUseHexParameter Then
            ' Decimal to hex for all eight data boxes of every row. For example, "128" becomes
            ' "0x80"; values above 255 keep their text and turn yellow.
            If DataUseHexParameter Then '  hex
                For index As Integer = 0 To 9
                    ms = Trim(txtData1(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData1(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D1
                            End If
                        Catch ex As Exception
                            txtData1(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D1
                        End Try
                        txtData1(index).BackColor = SystemColors.Window
                        txtData1(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_D1:
                    ms = Trim(txtData2(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData2(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D2
                            End If
                        Catch ex As Exception
                            txtData2(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D2
                        End Try
                        txtData2(index).BackColor = SystemColors.Window
                        txtData2(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_D2:
                    ms = Trim(txtData3(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData3(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D3
                            End If
                        Catch ex As Exception
                            txtData3(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D3
                        End Try
                        txtData3(index).BackColor = SystemColors.Window
                        txtData3(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_D3:
                    ms = Trim(txtData4(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData4(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D4
                            End If
                        Catch ex As Exception
                            txtData4(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D4
                        End Try
                        txtData4(index).BackColor = SystemColors.Window
                        txtData4(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_D4:
                    ms = Trim(txtData5(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData5(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D5
                            End If
                        Catch ex As Exception
                            txtData5(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D5
                        End Try
                        txtData5(index).BackColor = SystemColors.Window
                        txtData5(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_D5:
                    ms = Trim(txtData6(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData6(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D6
                            End If
                        Catch ex As Exception
                            txtData6(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D6
                        End Try
                        txtData6(index).BackColor = SystemColors.Window
                        txtData6(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_D6:
                    ms = Trim(txtData7(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData7(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D7
                            End If
                        Catch ex As Exception
                            txtData7(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D7
                        End Try
                        txtData7(index).BackColor = SystemColors.Window
                        txtData7(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_D7:
                    ms = Trim(txtData8(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms)
                            If val > 255 Then
                                txtData8(index).BackColor = Color.Yellow
                                invalidData = True
                                ' Data8 ends the row, so its jumps go to the label at the bottom
                                ' of the loop.
                                GoTo END_OF_CONVERT_ROW
                            End If
                        Catch ex As Exception
                            txtData8(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_ROW
                        End Try
                        txtData8(index).BackColor = SystemColors.Window
                        txtData8(index).Text = "0x" + val.ToString("X2")
                    End If
END_OF_CONVERT_ROW:
                Next
            Else    '  decimal
                ' Hex to decimal. Both "0x80" and the bare "80" written by
                ' cmbCS_State_SelectedIndexChanged become "128".
                For index As Integer = 0 To 9
                    ms = Trim(txtData1(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData1(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D1_B
                            End If
                        Catch ex As Exception
                            txtData1(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D1_B
                        End Try
                        txtData1(index).BackColor = SystemColors.Window
                        txtData1(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_D1_B:
                    ms = Trim(txtData2(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData2(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D2_B
                            End If
                        Catch ex As Exception
                            txtData2(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D2_B
                        End Try
                        txtData2(index).BackColor = SystemColors.Window
                        txtData2(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_D2_B:
                    ms = Trim(txtData3(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData3(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D3_B
                            End If
                        Catch ex As Exception
                            txtData3(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D3_B
                        End Try
                        txtData3(index).BackColor = SystemColors.Window
                        txtData3(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_D3_B:
                    ms = Trim(txtData4(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData4(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D4_B
                            End If
                        Catch ex As Exception
                            txtData4(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D4_B
                        End Try
                        txtData4(index).BackColor = SystemColors.Window
                        txtData4(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_D4_B:
                    ms = Trim(txtData5(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData5(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D5_B
                            End If
                        Catch ex As Exception
                            txtData5(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D5_B
                        End Try
                        txtData5(index).BackColor = SystemColors.Window
                        txtData5(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_D5_B:
                    ms = Trim(txtData6(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData6(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D6_B
                            End If
                        Catch ex As Exception
                            txtData6(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D6_B
                        End Try
                        txtData6(index).BackColor = SystemColors.Window
                        txtData6(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_D6_B:
                    ms = Trim(txtData7(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData7(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_D7_B
                            End If
                        Catch ex As Exception
                            txtData7(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_D7_B
                        End Try
                        txtData7(index).BackColor = SystemColors.Window
                        txtData7(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_D7_B:
                    ms = Trim(txtData8(index).Text)
                    If ms.Length Then
                        Try
                            val = Convert.ToUInt32(ms, 16)
                            If val > 255 Then
                                txtData8(index).BackColor = Color.Yellow
                                invalidData = True
                                GoTo END_OF_CONVERT_ROW_B
                            End If
                        Catch ex As Exception
                            txtData8(index).BackColor = Color.Yellow
                            invalidData = True
                            GoTo END_OF_CONVERT_ROW_B
                        End Try
                        txtData8(index).BackColor = SystemColors.Window
                        txtData8(index).Text = Convert.ToString(val)
                    End If
END_OF_CONVERT_ROW_B:
                Next
            End If
        End If
        ' One message covers every box flagged during this call.
        If invalidData Then
            MsgBox("some data format or values (in yellow color) are invalid", MsgBoxStyle.Critical, "Error in Data or COB ID Input")
        End If
        ' The new bases are stored even after a failure, so later parses use them.
        IDUseHex = CANIDUseHexParameter
        DataUseHex = DataUseHexParameter
    End Sub

    ''' <summary>
    ''' Sends one row. After the row verifies, its COB-ID is parsed in the ID base, and a TPDOx or
    ''' RPDOx row is also recorded on frmMain. Then the DLC, RTR and the data bytes are read and
    ''' passed out through SentTransmitDataPacket. The parses here rely on verifyRowHEXDecimal
    ''' having accepted the same text.
    ''' </summary>
    Private Sub Send_Click(sender As Object, e As EventArgs)
        ' Elements of a new Byte array start at 0, so bytes past the DLC are sent as 0.
        Dim Data(7) As Byte
        Dim dlc As Byte
        Dim RTR As Boolean
        ' The button's Name holds its row number.
        Dim indx As Integer = sender.name
        ' A failed check shows one message and leaves the yellow highlights for the user to
        ' correct.
        If verifyRowHEXDecimal(IDUseHex, DataUseHex, indx) = False Then
            MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in Data or CAN ID Input")
            Exit Sub
        End If
        If Not verifyRowHEXDecimal(IDUseHex, DataUseHex, indx) Then
            Exit Sub
        End If
        ' verifyRowHEXDecimal has already required this text to parse and to be 2047 or less.
        Dim ms As String = Trim(txtCOBID(indx).Text)
        Dim canid As UInt32
        If IDUseHex Then
            canid = Convert.ToUInt32(ms, 16)
        Else
            canid = Convert.ToUInt32(ms)
        End If
        ' A PDOx row is recorded with its COB-ID in the low 16 bits and its node ID shifted left
        ' by 16. For example, COB-ID 0x1A5 with node 0x05 gives 0x000501A5. The list keeps one
        ' spare trailing element: Load creates it with length 1, and each append grows it by one
        ' and writes at Length - 2, the slot that had been spare.
        If cmbObjType(indx).SelectedIndex = 7 Then            ' for TPDOx
            ' A length of 1 means the list holds only the spare element, so the entry goes
            ' straight into index 0.
            If frmMain.CANOpenTPDOx_FromOnce.Length = 1 Then               ' if this is the first TPDO
                ReDim Preserve frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length)   ' increase one row
                frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length - 2) = canid  ' put COBID into this row
                If IDUseHex Then
                    ' The node text is parsed in the ID base; a hex box holding "0x05" gives 5,
                    ' which shifts to 0x50000.
                    frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text, 16) << 16)  'put node id into MSB
                Else
                    frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text) << 16)   ' put node id into MSB
                End If

            Else
                Dim i As Int32
                ' Scans the stored entries at indexes 0 to Length - 2, comparing only their COB-ID
                ' half. A match leaves the list unchanged, even when the node ID differs.
                For i = 0 To frmMain.CANOpenTPDOx_FromOnce.Length - 2  ' search if the TPDO has already in the list
                    If (frmMain.CANOpenTPDOx_FromOnce(i) And &HFFFFUI) = canid Then  ' found same TPDOx, no need to add to the list
                        Exit For
                    End If
                    ' Reaching the last stored entry without a match appends. A For loop reads its
                    ' bound only once, so the new entry is not compared again and the loop ends.
                    If i = frmMain.CANOpenTPDOx_FromOnce.Length - 2 Then  ' the TPDO number has not been in the list yet
                        ReDim Preserve frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length)   ' one more row
                        frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length - 2) = canid  ' put COBID into this row
                        If IDUseHex Then
                            frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text, 16) << 16)  'put node id into MSB
                        Else
                            frmMain.CANOpenTPDOx_FromOnce(frmMain.CANOpenTPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text) << 16)   ' put node id into MSB
                        End If

                    End If
                Next
            End If
        ElseIf cmbObjType(indx).SelectedIndex = 12 Then          ' for RPDOx
            ' The same recording as for TPDOx, into the RPDOx list, so each list tracks only its
            ' own type.
            If frmMain.CANOpenRPDOx_FromOnce.Length = 1 Then               ' if this is the first RPDO
                ReDim Preserve frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length)   ' increase one row
                frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length - 2) = canid  ' put COBID into this row
                If IDUseHex Then
                    frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text, 16) << 16)  'put node id into MSB
                Else
                    frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text) << 16)   ' put node id into MSB
                End If

            Else
                Dim i As Int32
                For i = 0 To frmMain.CANOpenRPDOx_FromOnce.Length - 2  ' search if the RPDO has already in the list
                    If (frmMain.CANOpenRPDOx_FromOnce(i) And &HFFFFUI) = canid Then  ' found same RPDOx, no need to add to the list
                        Exit For
                    End If
                    If i = frmMain.CANOpenRPDOx_FromOnce.Length - 2 Then  ' the RPDO number has not been in the list yet
                        ReDim Preserve frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length)   ' one more row
                        frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length - 2) = canid  ' put COBID into this row
                        If IDUseHex Then
                            frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text, 16) << 16)  'put node id into MSB
                        Else
                            frmMain.CANOpenRPDOx_FromOnce(frmMain.CANOpenRPDOx_FromOnce.Length - 2) += (Convert.ToInt32(txtNodeID(indx).Text) << 16)   ' put node id into MSB
                        End If
                    End If
                Next
            End If
        End If
        ' cmbDLC holds the items 0 to 8, so the index is the DLC.
        dlc = cmbDLC(indx).SelectedIndex
        ' When RTR is checked, RTR_CheckedChanged has already set DLC 0, so no data byte is read
        ' below.
        RTR = chkRTR(indx).Checked
        ' Only the first dlc boxes are read. For example, DLC 3 fills Data(0) to Data(2) from
        ' Data1 to Data3 and leaves Data(3) to Data(7) at 0.
        If DataUseHex Then
            If dlc > 0 Then
                ' The base 16 parse accepts 0x, and verifyRowHEXDecimal has checked the value fits
                ' in a byte.
                Data(0) = Convert.ToByte(Trim(txtData1(indx).Text), 16)
            End If
            If dlc > 1 Then
                Data(1) = Convert.ToByte(Trim(txtData2(indx).Text), 16)
            End If
            If dlc > 2 Then
                Data(2) = Convert.ToByte(Trim(txtData3(indx).Text), 16)
            End If
            If dlc > 3 Then
                Data(3) = Convert.ToByte(Trim(txtData4(indx).Text), 16)
            End If
            If dlc > 4 Then
                Data(4) = Convert.ToByte(Trim(txtData5(indx).Text), 16)
            End If
            If dlc > 5 Then
                Data(5) = Convert.ToByte(Trim(txtData6(indx).Text), 16)
            End If
            If dlc > 6 Then
                Data(6) = Convert.ToByte(Trim(txtData7(indx).Text), 16)
            End If
            If dlc > 7 Then
                Data(7) = Convert.ToByte(Trim(txtData8(indx).Text), 16)
            End If
        Else
            ' A decimal parse; hex text would fail here, but verification used the same base.
            If dlc > 0 Then
                Data(0) = Convert.ToByte(Trim(txtData1(indx).Text))
            End If
            If dlc > 1 Then
                Data(1) = Convert.ToByte(Trim(txtData2(indx).Text))
            End If
            If dlc > 2 Then
                Data(2) = Convert.ToByte(Trim(txtData3(indx).Text))
            End If
            If dlc > 3 Then
                Data(3) = Convert.ToByte(Trim(txtData4(indx).Text))
            End If
            If dlc > 4 Then
                Data(4) = Convert.ToByte(Trim(txtData5(indx).Text))
            End If
            If dlc > 5 Then
                Data(5) = Convert.ToByte(Trim(txtData6(indx).Text))
            End If
            If dlc > 6 Then
                Data(6) = Convert.ToByte(Trim(txtData7(indx).Text))
            End If
            If dlc > 7 Then
                Data(7) = Convert.ToByte(Trim(txtData8(indx).Text))
            End If
        End If
        ' The receiver gets all eight elements whatever the DLC, with dlc telling how many of them
        ' carry row data.
        RaiseEvent SentTransmitDataPacket(canid, dlc, Data, RTR)

    End Sub
    ''' <summary>
    ''' Shows data boxes 1 to N for DLC N and hides the rest. verifyRowHEXDecimal uses this
    ''' visibility to find the end of the data. Any DLC above 0 unchecks RTR. DLC 0 leaves
    ''' RTR as it is, so RTR_CheckedChanged can set DLC 0 without undoing its own check.
    ''' </summary>
    Private Sub CmbDLC_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' sender is the DLC combo, whose Name holds the row number.
        Dim indx As Integer = sender.name
        Dim selected_index As Integer = sender.selectedindex
        Select Case selected_index
            ' DLC 0 is the value RTR_CheckedChanged selects. With Data1 hidden,
            ' verifyRowHEXDecimal then checks no data at all.
            Case 0  ' dlc=0
                txtData1(indx).Visible = False
                txtData2(indx).Visible = False
                txtData3(indx).Visible = False
                txtData4(indx).Visible = False
                txtData5(indx).Visible = False
                txtData6(indx).Visible = False
                txtData7(indx).Visible = False
                txtData8(indx).Visible = False
            Case 1  ' dlc=1
                txtData1(indx).Visible = True
                txtData2(indx).Visible = False
                txtData3(indx).Visible = False
                txtData4(indx).Visible = False
                txtData5(indx).Visible = False
                txtData6(indx).Visible = False
                txtData7(indx).Visible = False
                txtData8(indx).Visible = False
                ' Unchecking raises RTR_CheckedChanged only if the box was checked. On a time stamp
                ' row that handler sets DLC 6, which finds the box already clear, so control does
                ' not loop back here again.
                chkRTR(indx).Checked = False
            ' Cases 2 to 8 follow case 1: boxes 1 to N are shown, the rest hidden, and RTR is
            ' cleared.
            Case 2
                txtData1(indx).Visible = True
                txtData2(indx).Visible = True
                txtData3(indx).Visible = False
                txtData4(indx).Visible = False
                txtData5(indx).Visible = False
                txtData6(indx).Visible = False
                txtData7(indx).Visible = False
                txtData8(indx).Visible = False
                chkRTR(indx).Checked = False
            Case 3
                txtData1(indx).Visible = True
                txtData2(indx).Visible = True
                txtData3(indx).Visible = True
                txtData4(indx).Visible = False
                txtData5(indx).Visible = False
                txtData6(indx).Visible = False
                txtData7(indx).Visible = False
                txtData8(indx).Visible = False
                chkRTR(indx).Checked = False
            Case 4
                txtData1(indx).Visible = True
                txtData2(indx).Visible = True
                txtData3(indx).Visible = True
                txtData4(indx).Visible = True
                txtData5(indx).Visible = False
                txtData6(indx).Visible = False
                txtData7(indx).Visible = False
                txtData8(indx).Visible = False
                chkRTR(indx).Checked = False
            Case 5
                txtData1(indx).Visible = True
                txtData2(indx).Visible = True
                txtData3(indx).Visible = True
                txtData4(indx).Visible = True
                txtData5(indx).Visible = True
                txtData6(indx).Visible = False
                txtData7(indx).Visible = False
                txtData8(indx).Visible = False
                chkRTR(indx).Checked = False
            Case 6
                txtData1(indx).Visible = True
                txtData2(indx).Visible = True
                txtData3(indx).Visible = True
                txtData4(indx).Visible = True
                txtData5(indx).Visible = True
                txtData6(indx).Visible = True
                txtData7(indx).Visible = False
                txtData8(indx).Visible = False
                chkRTR(indx).Checked = False
            Case 7
                txtData1(indx).Visible = True
                txtData2(indx).Visible = True
                txtData3(indx).Visible = True
                txtData4(indx).Visible = True
                txtData5(indx).Visible = True
                txtData6(indx).Visible = True
                txtData7(indx).Visible = True
                txtData8(indx).Visible = False
                chkRTR(indx).Checked = False
            ' DLC 8 shows every box, and only then can a blank Data8 fail verification.
            Case 8
                txtData1(indx).Visible = True
                txtData2(indx).Visible = True
                txtData3(indx).Visible = True
                txtData4(indx).Visible = True
                txtData5(indx).Visible = True
                txtData6(indx).Visible = True
                txtData7(indx).Visible = True
                txtData8(indx).Visible = True
                chkRTR(indx).Checked = False
        End Select

    End Sub
    ''' <summary>
    ''' Enables or disables every row's Send button when the running state changes, and records the
    ''' state. Passing the current state leaves the buttons alone.
    ''' </summary>
    Public Sub setSendButtonState(ByVal RunningParameter As Boolean)
        If RunningParameter <> RUNing Then
            For index As Integer = 0 To 9
                btnCMD(index).Enabled = RunningParameter
            Next
        End If
        ' Stored in either case, so the comparison on the next call uses the latest state.
        RUNing = RunningParameter
    End Sub

    ''' <summary>
    ''' Lays a row out for its object type: which controls show and can be edited, the fixed or
    ''' default DLC, and the COB-ID. For the fixed-ID types the COB-ID is the type's base plus the
    ''' node ID; for example, TPDO1 with node 5 gives 0x180 + 5 = 0x185, shown as "0x185" or "389".
    ''' It also places the right command control in column 3 for NMT and SDO rows. Load calls it
    ''' directly as well as through the event.
    ''' </summary>
    Private Sub cmbObjType_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' temp receives the parsed node ID and then the computed COB-ID.
        Dim index As Integer = sender.name
        Dim temp As UInt32
        ' Column 3 holds at most one command control, so removing whichever one is present clears
        ' the cell before a new type may add one.
        If tloData.Controls.Contains(cmbCS_State(index)) Then      ' remove 1.5 state
            tloData.Controls.Remove(cmbCS_State(index))
        ElseIf tloData.Controls.Contains(txtCS_State(index)) Then   ' remove 1.5 state
            tloData.Controls.Remove(txtCS_State(index))
        End If
        ' Only NMT locks Data1, through cmbCS_State_SelectedIndexChanged.
        txtData1(index).Enabled = (cmbObjType(index).SelectedIndex <> 0)
        Select Case cmbObjType(index).SelectedIndex
            ' An NMT row has the fixed COB-ID 0 and DLC 2, with the command byte in Data1 and the
            ' destination node in Data2.
            Case 0  ' NMT
                chkRTR(index).Enabled = False
                chkRTR(index).Visible = False
                ' The node box is hidden but set to "0", so verifyRowHEXDecimal does not find it
                ' blank.
                txtNodeID(index).Text = "0"
                txtNodeID(index).BackColor = SystemColors.Window
                txtNodeID(index).Enabled = False
                txtNodeID(index).Visible = False
                txtCOBID(index).Text = "0"
                txtCOBID(index).Enabled = False
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = False
                ' If the index changes, CmbDLC_SelectedIndexChanged also runs. The visibility
                ' lines below set the same layout either way.
                cmbDLC(index).SelectedIndex = 2
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = False
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = False
                ' cmbCS_State_SelectedIndexChanged writes the Start command byte into Data1 and
                ' locks the box. A combo that already holds 0 raises no event, so it is called
                ' directly too, and Data1 does not keep the byte of the row's previous type.
                cmbCS_State(index).SelectedIndex = 0
                cmbCS_State_SelectedIndexChanged(cmbCS_State(index), e)
                ' Added after the combo is set up; column 3 was cleared above.
                tloData.Controls.Add(cmbCS_State(index), 3, index)
            ' Time stamp rows use the fixed COB-ID 0x100 (256) and a locked DLC: 6 data bytes, or
            ' 0 when RTR is checked.
            Case 1  ' time stamp
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                If IDUseHex Then
                    txtCOBID(index).Text = "0x100"
                Else
                    txtCOBID(index).Text = "256"
                End If
                txtCOBID(index).Visible = True
                txtCOBID(index).Enabled = False
                ' The node box is hidden, and "0" keeps it from being blank for the send check.
                txtNodeID(index).Text = "0"
                txtNodeID(index).BackColor = SystemColors.Window
                txtNodeID(index).Enabled = False
                txtNodeID(index).Visible = False
                cmbDLC(index).Enabled = False
                cmbDLC(index).Visible = True
                If chkRTR(index).Checked = False Then
                    ' Setting DLC 6 can fire CmbDLC_SelectedIndexChanged, which clears RTR. RTR is
                    ' already clear on this path, so nothing more happens.
                    cmbDLC(index).SelectedIndex = 6
                    txtData1(index).Visible = True
                    txtData2(index).Visible = True
                    txtData3(index).Visible = True
                    txtData4(index).Visible = True
                    txtData5(index).Visible = True
                    txtData6(index).Visible = True
                    txtData7(index).Visible = False
                    txtData8(index).Visible = False
                Else
                    ' RTR is checked, so the time stamp frame carries no data and every data box
                    ' is hidden.
                    cmbDLC(index).SelectedIndex = 0
                    txtData1(index).Visible = False
                    txtData2(index).Visible = False
                    txtData3(index).Visible = False
                    txtData4(index).Visible = False
                    txtData5(index).Visible = False
                    txtData6(index).Visible = False
                    txtData7(index).Visible = False
                    txtData8(index).Visible = False
                End If
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' Emergency uses COB-ID 0x80 plus the node ID, with the DLC locked at 8 and RTR
            ' hidden.
            Case 2  ' emergency
                chkRTR(index).Enabled = False
                chkRTR(index).Visible = False
                txtCOBID(index).Enabled = False
                ' The node ID is parsed in the ID base. A blank or unparsable box is replaced with
                ' 1 and shown normally. Node 0 is kept but turned yellow, which makes
                ' verifyRowHEXDecimal refuse the row. The same steps recur for every type with a
                ' fixed base.
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        ' 1 is used both as the new box text and in the COB-ID sum below, so the
                        ' two agree.
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                ' For example, node "0x01" gives 0x81, written as "0x81" or "129" depending on
                ' IDUseHex.
                temp = &H80 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = False
                cmbDLC(index).SelectedIndex = 8
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' TPDO1 uses base 0x180, and the user picks the DLC. All eight data boxes are shown
            ' whatever the DLC is, until the DLC combo changes.
            Case 3  ' TPDO1
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                ' For example, node 0x0A gives 0x18A.
                temp = &H180 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' TPDO2 uses base 0x280 and is otherwise laid out like TPDO1.
            Case 4  ' TPDO2
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                ' For example, node 1 gives 0x281, or 641 in decimal.
                temp = &H280 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' TPDO3 uses base 0x380 and is otherwise laid out like TPDO1.
            Case 5  ' TPDO3
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                temp = &H380 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' TPDO4 uses base 0x480 and is otherwise laid out like TPDO1.
            Case 6  ' TPDO4
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                temp = &H480 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Enabled = True
                cmbDLC(index).Visible = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' TPDOx enables the COB-ID box for the user and leaves its text as it was, possibly a
            ' value computed for the previous type. The node ID is kept but is not added to any
            ' COB-ID here.
            Case 7  ' TPDOx
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = True
                cmbDLC(index).Enabled = True
                cmbDLC(index).Visible = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' RPDO1 uses base 0x200; for example, node 0x0A gives 0x20A.
            Case 8  ' RPDO1
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                temp = &H200 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' RPDO2 uses base 0x300 and is otherwise laid out like RPDO1.
            Case 9  ' RPDO2
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                temp = &H300 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' RPDO3 uses base 0x400 and is otherwise laid out like RPDO1.
            Case 10  ' RPDO3
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                temp = &H400 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Visible = True
                cmbDLC(index).Enabled = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' RPDO4 uses base 0x500 and is otherwise laid out like RPDO1.
            Case 11  ' RPDO4
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                temp = &H500 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                cmbDLC(index).Enabled = True
                cmbDLC(index).Visible = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' RPDOx is laid out like TPDOx: the COB-ID is typed by the user, and Send_Click
            ' records it in the RPDOx list.
            Case 12  ' RPDOx
                chkRTR(index).Enabled = True
                chkRTR(index).Visible = True
                txtCOBID(index).Enabled = True
                cmbDLC(index).Enabled = True
                cmbDLC(index).Visible = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' TSDO uses base 0x580, with the DLC locked at 8 and RTR hidden. The CS text box goes
            ' into column 3 for the command byte that txtCS_State_Leave copies into Data1.
            Case 13  ' TSDO 
                chkRTR(index).Enabled = False
                chkRTR(index).Visible = False
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                ' For example, node 0x7F gives 0x5FF, the largest value this type produces for a
                ' node up to 127.
                temp = &H580 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                txtCS_State(index).Name = index
                tloData.Controls.Add(txtCS_State(index), 3, index)
                ' If the index changes, the DLC handler also clears RTR, which is hidden on SDO
                ' rows.
                cmbDLC(index).SelectedIndex = 8
                cmbDLC(index).Enabled = False
                cmbDLC(index).Visible = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
            ' RSDO uses base 0x600; for example, node 1 gives 0x601. It is otherwise laid out like
            ' TSDO.
            Case 14  ' RSDO
                chkRTR(index).Enabled = False
                chkRTR(index).Visible = False
                txtCOBID(index).Enabled = False
                If Trim(txtNodeID(index).Text) <> "" Then
                    Try
                        If IDUseHex Then
                            temp = Convert.ToByte(txtNodeID(index).Text, 16)
                        Else
                            temp = Convert.ToByte(txtNodeID(index).Text)
                        End If
                        If temp = 0 Then
                            txtNodeID(index).BackColor = Color.Yellow
                        End If
                    Catch ex As Exception
                        temp = 1
                        If IDUseHex Then
                            txtNodeID(index).Text = "0x01"
                        Else
                            txtNodeID(index).Text = "1"
                        End If
                        txtNodeID(index).BackColor = SystemColors.Window
                    End Try
                Else
                    temp = 1
                    If IDUseHex Then
                        txtNodeID(index).Text = "0x01"
                    Else
                        txtNodeID(index).Text = "1"
                    End If
                    txtNodeID(index).BackColor = SystemColors.Window
                End If
                temp = &H600 + temp
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
                txtCS_State(index).Name = index
                tloData.Controls.Add(txtCS_State(index), 3, index)
                cmbDLC(index).SelectedIndex = 8
                cmbDLC(index).Enabled = False
                cmbDLC(index).Visible = True
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                txtNodeID(index).Enabled = True
                txtNodeID(index).Visible = True
                txtCOBID(index).Visible = True
                cmbCS_State(index).Visible = True
                txtCS_State(index).Visible = True
        End Select
    End Sub
    ''' <summary>
    ''' Runs when the user leaves a node ID box. It checks the value and marks a bad one yellow with
    ''' a message; for the fixed-ID types it also rewrites the COB-ID with the new node. The yellow
    ''' colour it leaves is what verifyRowHEXDecimal reads to refuse the row.
    ''' </summary>
    Private Sub txtNodeID_State_Leave(sender As Object, e As EventArgs)
        Dim index As Integer = sender.name
        Dim val As Byte
        Try
            If IDUseHex Then
                ' Convert.ToByte refuses blanks, bad digits and values above 255, and all of them
                ' go to the Catch.
                val = Convert.ToByte(txtNodeID(index).Text, 16)
            Else
                val = Convert.ToByte(txtNodeID(index).Text)
            End If
        Catch ex As Exception
            txtNodeID(index).BackColor = Color.Yellow
            MsgBox("Node ID must be 0 or 1 to 127", MsgBoxStyle.Critical, "Node ID input error")
            Exit Sub
        End Try
        ' Node 0 is allowed only on NMT and time stamp rows, the two types not tested in the
        ' branches below.
        If val > 127 Then
            txtNodeID(index).BackColor = Color.Yellow
            MsgBox("Node ID must be 0 or 1 to 127", MsgBoxStyle.Critical, "Node ID input error")
            Exit Sub
        ElseIf cmbObjType(index).SelectedIndex = 2 Or cmbObjType(index).SelectedIndex = 13 Or cmbObjType(index).SelectedIndex = 14 Then  ' SDO or emergency
            If val = 0 Then
                txtNodeID(index).BackColor = Color.Yellow
                MsgBox("Node ID cannot be 0 for SDO and Emergency", MsgBoxStyle.Critical, "Node ID input error")
                Exit Sub
            End If
        ElseIf cmbObjType(index).SelectedIndex >= 3 And cmbObjType(index).SelectedIndex <= 6 Then  ' default TPDO
            If val = 0 Then
                txtNodeID(index).BackColor = Color.Yellow
                MsgBox("Node ID cannot be 0 for Default TPDO", MsgBoxStyle.Critical, "Node ID input error")
                Exit Sub
            End If
        ElseIf cmbObjType(index).SelectedIndex >= 8 And cmbObjType(index).SelectedIndex <= 11 Then  ' default RPDO
            If val = 0 Then
                txtNodeID(index).BackColor = Color.Yellow
                MsgBox("Node ID cannot be 0 for Default RPDO", MsgBoxStyle.Critical, "Node ID input error")
                Exit Sub
            End If
        ElseIf cmbObjType(index).SelectedIndex = 7 Or cmbObjType(index).SelectedIndex = 12 Then
            If val = 0 Then
                txtNodeID(index).BackColor = Color.Yellow
                MsgBox("Node ID cannot be 0 for PDOx", MsgBoxStyle.Critical, "Node ID input error")
                Exit Sub
            End If
        End If
        ' Every check passed, so any earlier highlight is cleared.
        txtNodeID(index).BackColor = SystemColors.Window


        ' A blank COB-ID box is left blank.
        If Trim(txtCOBID(index).Text) <> "" Then  ' update cob id
            Dim temp As UInt32
            Try
                If IDUseHex Then
                    temp = Convert.ToUInt32(txtCOBID(index).Text, 16)
                Else
                    temp = Convert.ToUInt32(txtCOBID(index).Text)
                End If
            Catch ex As Exception
                ' An unparsable COB-ID is treated as 0, so the result below is the node ID alone.
                temp = 0
            End Try
            ' PDOx COB-IDs are typed by the user and are not changed here.
            If cmbObjType(index).SelectedIndex <> 7 And cmbObjType(index).SelectedIndex <> 12 Then
                ' &H780 keeps the top four bits of the 11-bit COB-ID, which hold the type's base,
                ' and clears the low seven bits that held the old node. For example, 0x185 with
                ' new node 0x0A gives (0x185 And 0x780) + 0x0A = 0x18A.
                temp = (temp And &H780) + val
                If IDUseHex Then
                    txtCOBID(index).Text = "0x" + temp.ToString("X")
                Else
                    txtCOBID(index).Text = Convert.ToString(temp)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the SDO command byte typed in the CS box into Data1. The CS box is read in the ID
    ''' base but Data1 is written in the data base, so with hex IDs and decimal data "0x40" becomes
    ''' "64". A bad entry turns yellow and leaves Data1 unchanged.
    ''' </summary>
    Private Sub txtCS_State_Leave(sender As Object, e As EventArgs)
        Dim index As Integer = sender.name
        Dim val As Byte
        Try
            If IDUseHex Then
                ' ToByte limits the value to 0 to 255, and anything else goes to the Catch.
                val = Convert.ToByte(txtCS_State(index).Text, 16)
            Else
                val = Convert.ToByte(txtCS_State(index).Text)
            End If
        Catch ex As Exception
            txtCS_State(index).BackColor = Color.Yellow
            MsgBox("CS must be 0 to 255", MsgBoxStyle.Critical, "CS input error")
            Exit Sub
        End Try
        txtCS_State(index).BackColor = SystemColors.Window
        If DataUseHex Then
            txtData1(index).Text = "0x" + val.ToString("X2")
        Else
            txtData1(index).Text = Convert.ToString(val)
        End If
    End Sub

    ''' <summary>
    ''' Keeps Data1 and the row's command control in step. On SDO rows the byte is copied to the CS
    ''' box in the ID base, the reverse of txtCS_State_Leave. On NMT rows the byte must be one of
    ''' the five command values and selects the matching cmbCS_State item. Other types are not
    ''' checked here, and Load calls this directly after restoring Data1.
    ''' </summary>
    Private Sub txtData1_State_Leave(sender As Object, e As EventArgs)

        Dim index As Integer = sender.name
        Dim val As Byte
        If (cmbObjType(index).SelectedIndex = 13 Or cmbObjType(index).SelectedIndex = 14) Then
            Try
                If DataUseHex Then
                    val = Convert.ToByte(txtData1(index).Text, 16)
                Else
                    val = Convert.ToByte(txtData1(index).Text)
                End If
            Catch ex As Exception
                txtData1(index).BackColor = Color.Yellow
                MsgBox("Data1 must be 0 to 255", MsgBoxStyle.Critical, "Data1 input error")
                Exit Sub
            End Try
            txtData1(index).BackColor = SystemColors.Window
            ' Written in the ID base because the CS box is read in that base; for example, decimal
            ' data "64" with hex IDs becomes "0x40".
            If IDUseHex Then
                txtCS_State(index).Text = "0x" + val.ToString("X2")
            Else
                txtCS_State(index).Text = Convert.ToString(val)
            End If
        ElseIf cmbObjType(index).SelectedIndex = 0 Then
            Try
                If DataUseHex Then
                    val = Convert.ToByte(txtData1(index).Text, 16)
                Else
                    val = Convert.ToByte(txtData1(index).Text)
                End If
            Catch ex As Exception
                txtData1(index).BackColor = Color.Yellow
                MsgBox("Data1 must be 1, 2, 128, 129, 130", MsgBoxStyle.Critical, "Data1 input error")
                Exit Sub
            End Try
            txtData1(index).BackColor = SystemColors.Window
            ' Selecting an item raises cmbCS_State_SelectedIndexChanged, which rewrites Data1 in
            ' its own form and locks it. For example, "0x81" in hex mode selects Reset Node and
            ' the text becomes "81".
            If val = 1 Then
                cmbCS_State(index).SelectedIndex = 0
            ElseIf val = 2 Then
                cmbCS_State(index).SelectedIndex = 1
            ElseIf val = &H80 Then
                cmbCS_State(index).SelectedIndex = 2
            ElseIf val = &H81 Then
                cmbCS_State(index).SelectedIndex = 3
            ElseIf val = &H82 Then
                cmbCS_State(index).SelectedIndex = 4
            Else
                txtData1(index).BackColor = Color.Yellow
                MsgBox("Data1 must be 1, 2, 128, 129, 130", MsgBoxStyle.Critical, "Data1 input error")
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks Data2 when the user leaves it. On NMT rows Data2 is the destination node and must be
    ''' 0 to 127; on other rows any byte from 0 to 255 passes. Only the colour and the message
    ''' change; the text is kept.
    ''' </summary>
    Private Sub txtData2_State_Leave(sender As Object, e As EventArgs)
        Dim index As Integer = sender.name
        Dim val As Byte
        If (cmbObjType(index).SelectedIndex = 0) Then        'check node id
            Try
                If DataUseHex Then
                    val = Convert.ToByte(txtData2(index).Text, 16)
                Else

                    val = Convert.ToByte(txtData2(index).Text)
                End If
            Catch ex As Exception
                txtData2(index).BackColor = Color.Yellow
                MsgBox("Data2 is Destination Node ID, 0 to 127", MsgBoxStyle.Critical, "Data2 (destination node ID) input error")
                Exit Sub
            End Try
            txtData2(index).BackColor = SystemColors.Window
            ' A byte from 128 to 255 parses but fails the node limit, so the colour just cleared
            ' is set back to yellow.
            If val > 127 Then
                txtData2(index).BackColor = Color.Yellow
                MsgBox("Data2 is Destination Node ID, 0 to 127", MsgBoxStyle.Critical, "Data2 (destination node ID) input error")
            End If
        Else
            Try
                If DataUseHex Then
                    val = Convert.ToByte(txtData2(index).Text, 16)
                Else
                    val = Convert.ToByte(txtData2(index).Text)
                End If
            Catch ex As Exception
                txtData2(index).BackColor = Color.Yellow
                MsgBox("Data2 must be 0 to 255", MsgBoxStyle.Critical, "Data2 input error")
                Exit Sub
            End Try
            txtData2(index).BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Writes the NMT command byte for the chosen item into Data1 and locks the box, so Data1 is
    ''' changed only through the combo. Start and Stop write 1 and 2, which read the same in either
    ''' base. Enter Pre-Op, Reset Node and Reset Communication write 0x80, 0x81 and 0x82: "80", "81"
    ''' and "82" without a prefix in hex mode, or "128", "129" and "130" in decimal.
    ''' </summary>
    Private Sub cmbCS_State_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim index As Integer = sender.name
        If cmbCS_State(index).SelectedIndex = 0 Then
            txtData1(index).Text = "1"
        ElseIf cmbCS_State(index).SelectedIndex = 1 Then
            txtData1(index).Text = "2"
        ElseIf cmbCS_State(index).SelectedIndex = 2 Then
            If DataUseHex Then
                txtData1(index).Text = "80"
            Else
                txtData1(index).Text = "128"
            End If
        ElseIf cmbCS_State(index).SelectedIndex = 3 Then
            If DataUseHex Then
                txtData1(index).Text = "81"
            Else
                txtData1(index).Text = "129"
            End If
        ElseIf cmbCS_State(index).SelectedIndex = 4 Then
            If DataUseHex Then
                txtData1(index).Text = "82"
            Else
                txtData1(index).Text = "130"
            End If
        End If
        ' Clears any yellow left from an earlier bad entry, since the byte just written is one of
        ' the accepted commands.
        txtData1(index).BackColor = SystemColors.Window
        txtData1(index).Enabled = False
    End Sub
End Class
