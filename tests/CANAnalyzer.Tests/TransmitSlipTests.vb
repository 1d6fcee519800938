''' <summary>Slips in the transmit windows that send wrong data, refuse good rows or end the program.</summary>
Public Class TransmitSlipTests

    ' The J1939 once window's ID format toggle wrote into the periodic window's store,
    ' both ways.
    <Fact>
    Public Sub J1939OnceIdToggleConvertsAllRowsAndLeavesThePeriodicStoreAlone()
        WithMain(Sub(main)
                     ' Slot 0 of the periodic store is seeded with 0xFEF1 before any window opens.
                     ' The toggles below must leave this value unchanged.
                     frmMain.TransmitPriodJ1939_closedWin_Value(0).PGN = &HFEF1
                     main.J1939ToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceJ1939)(main)
                     Cell(once.tloData, 0, 0).Text = "0xEA00"
                     ' Rows 0 and 9 are both filled, so the toggle must reach the last row as well
                     ' as the first.
                     Cell(once.tloData, 0, 9).Text = "0xEA00"
                     Dim seen As New List(Of String)
                     Acknowledge(seen)
                     ' Switching to decimal must raise no message. 0xEA00 = 14·4096 + 10·256 =
                     ' 59904.
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     Assert.Empty(seen)
                     Assert.Equal("59904", Cell(once.tloData, 0, 9).Text)
                     Assert.Equal(&HFEF1, frmMain.TransmitPriodJ1939_closedWin_Value(0).PGN)
                     ' The second toggle returns to hex, and the periodic store must still hold
                     ' 0xFEF1.
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     Assert.Equal(&HFEF1, frmMain.TransmitPriodJ1939_closedWin_Value(0).PGN)
                 End Sub)
    End Sub

    ' Send parsed the data text that verification had trimmed without trimming it.
    <Fact>
    Public Sub OnceSendTrimsDataAsVerificationDoes()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     ' Start comes before the row is filled, so the send button acts on a running
                     ' analyzer.
                     main.StartToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceNoProtocol)(main)
                     Cell(once.tloData, 0, 0).Text = "124"
                     CType(Cell(once.tloData, 1, 0), ComboBox).SelectedIndex = 1
                     ' The trailing space must be trimmed when the data is sent, just as
                     ' verification trims it, and the byte must go out as 0x12.
                     Cell(once.tloData, 3, 0).Text = "12 "
                     CType(Cell(once.tloData, 11, 0), Button).PerformClick()
                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("TX 0x124 1 0x12 ")), TableText(trace.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ' Periodic: Start and Update parsed the data text untrimmed too.
    <Fact>
    Public Sub PeriodicStartTrimsDataAsVerificationDoes()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     Cell(period.tloData, 0, 0).Text = "323"
                     ' Together with DLC 8 in the trace, column 2 at index 2 sets up the same
                     ' Manual row as the test below.
                     CType(Cell(period.tloData, 2, 0), ComboBox).SelectedIndex = 2
                     Cell(period.tloData, 5, 0).Text = "12 "
                     Cell(period.tloData, 13, 0).Text = "20"
                     main.StartToolStripMenuItem.PerformClick()
                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("TX 0x323 8 0x12 ")), TableText(trace.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ' Periodic: a disabled D1 ended verification and conversion before D2.
    <Fact>
    Public Sub PeriodicManualRowFromPositionTwoIsCheckedAndConverted()
        WithMain(Sub(main)
                     ' Data starts in decimal, so the "10" typed later is ten.
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     Cell(period.tloData, 0, 0).Text = "322"
                     CType(Cell(period.tloData, 2, 0), ComboBox).SelectedIndex = 2
                     ' Column 3 at index 1 greys D1 (column 5), leaving D2 (column 6) as the first
                     ' open byte.
                     CType(Cell(period.tloData, 3, 0), ComboBox).SelectedIndex = 1
                     Cell(period.tloData, 13, 0).Text = "20"
                     Dim seen As New List(Of String)
                     Acknowledge(seen)
                     ' D2 is still empty, so Start must fail with one message and leave the
                     ' analyzer stopped.
                     main.StartToolStripMenuItem.PerformClick()
                     Assert.Contains("Error in CAN ID and Data Input", seen.Single())
                     Assert.Equal("Start", main.StartToolStripMenuItem.Text)

                     Cell(period.tloData, 6, 0).Text = "10"
                     ' Toggling back to hex converts D2 from 10 to "0x0A", even though the
                     ' disabled D1 comes before it.
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     Assert.Equal("0x0A", Cell(period.tloData, 6, 0).Text)
                     main.StartToolStripMenuItem.PerformClick()
                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     ' The greyed D1 goes out as 0x00, followed by D2 as 0x0A.
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("TX 0x322 8 0x00 0x0A ")), TableText(trace.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ' Once: a byte hidden by the DLC kept its old base through the data format toggle.
    <Fact>
    Public Sub OnceByteHiddenByDlcIsConvertedAndSentInTheNewBase()
        WithMain(Sub(main)
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceNoProtocol)(main)
                     Dim dlc = CType(Cell(once.tloData, 1, 0), ComboBox)
                     Cell(once.tloData, 0, 0).Text = "125"
                     Cell(once.tloData, 3, 0).Text = "1"
                     Cell(once.tloData, 4, 0).Text = "10"
                     ' DLC index 1 hides byte 2 (column 4), which holds decimal "10", before the
                     ' format is toggled back to hex.
                     dlc.SelectedIndex = 1
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     ' Byte 2 is shown again and must already read as hex, so the frame carries
                     ' 0x0A and not 0x10.
                     dlc.SelectedIndex = 2
                     main.StartToolStripMenuItem.PerformClick()
                     CType(Cell(once.tloData, 11, 0), Button).PerformClick()
                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("TX 0x125 2 0x01 0x0A ")), TableText(trace.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ' CANopen rows that kept a locked D1 or a stale yellow Node-ID, or sent a blank Node-ID.
    ' A row back at NMT kept the D1 byte of its previous type as its command.
    <Fact>
    Public Sub CANopenRowsRecoverFromNmtAndRefuseABlankPdoNodeId()
        WithMain(Sub(main)
                     main.CANOpenToolStripMenuItem.PerformClick()
                     ' Slot 2 of the closed-window store is seeded before the window opens, so row
                     ' 2 loads this type, Node-ID, COB-ID and DLC. Its send below must be refused.
                     frmMain.TransmitOnceCANOpen_closedWin_Value(2).ObjIDtype_index = 7
                     frmMain.TransmitOnceCANOpen_closedWin_Value(2).Node_ID = -1
                     frmMain.TransmitOnceCANOpen_closedWin_Value(2).SpecialCOBID = True
                     frmMain.TransmitOnceCANOpen_closedWin_Value(2).COBID = &H1A0
                     frmMain.TransmitOnceCANOpen_closedWin_Value(2).dlc_index = 0
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceCANOpen)(main)
                     Dim type0 = CType(Cell(once.tloData, 0, 0), ComboBox)
                     type0.SelectedIndex = 0
                     ' Going from type 0 to type 3 must unlock D1 (column 6).
                     type0.SelectedIndex = 3
                     Assert.True(Cell(once.tloData, 6, 0).Enabled)
                     Cell(once.tloData, 6, 0).Text = "0x55"
                     ' Back at type 0, D1 must be reset to "1" and not keep the 0x55 typed under
                     ' type 3.
                     type0.SelectedIndex = 0
                     Assert.Equal("1", Cell(once.tloData, 6, 0).Text)

                     Dim type1 = CType(Cell(once.tloData, 0, 1), ComboBox)
                     type1.SelectedIndex = 3
                     ' A Node-ID of "0" typed under type 3 must not leave row 1 refused after it
                     ' passes through type 4 back to type 0.
                     Cell(once.tloData, 1, 1).Text = "0"
                     type1.SelectedIndex = 4
                     type1.SelectedIndex = 0
                     Cell(once.tloData, 7, 1).Text = "5"
                     Dim seen As New List(Of String)
                     Acknowledge(seen)
                     ' Sending row 1 must raise no message.
                     CType(Cell(once.tloData, 14, 1), Button).PerformClick()
                     Assert.Empty(seen)

                     ' The list length is recorded before row 2's send; the same length afterwards
                     ' shows the refused row was not added.
                     Dim listed As Integer = frmMain.CANOpenTPDOx_FromOnce.Length
                     Acknowledge(seen)
                     CType(Cell(once.tloData, 14, 2), Button).PerformClick()
                     Assert.Contains("Error in Data or CAN ID Input", seen.Single())
                     Assert.Equal(listed, frmMain.CANOpenTPDOx_FromOnce.Length)
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ' A bad byte ended its row's data format toggle, so the bytes after it kept
    ' the old base and were later sent as other values.
    <Fact>
    Public Sub DataToggleConvertsTheBytesAfterABadOne()
        WithMain(Sub(main)
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceNoProtocol)(main)
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     ' The unreadable "zz" comes before a good byte in the once window, and the
                     ' same happens in the periodic row below. Each window is expected to report
                     ' its bad byte once, hence the two handlers.
                     Cell(once.tloData, 3, 0).Text = "zz"
                     Cell(once.tloData, 4, 0).Text = "10"
                     CType(Cell(period.tloData, 2, 0), ComboBox).SelectedIndex = 2
                     CType(Cell(period.tloData, 4, 0), ComboBox).SelectedIndex = 3
                     Cell(period.tloData, 5, 0).Text = "zz"
                     Cell(period.tloData, 6, 0).Text = "10"
                     Dim seen As New List(Of String)
                     Acknowledge(seen)
                     Acknowledge(seen)
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     ' "10" in hex becomes "16" in decimal even though "zz" comes before it in the
                     ' row.
                     Assert.Equal("16", Cell(once.tloData, 4, 0).Text)
                     Assert.Equal("16", Cell(period.tloData, 6, 0).Text)

                     main.J1939ToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     Dim j1939 = Child(Of frmTransmitOnceJ1939)(main)
                     ' "300" is too large for a byte. The format is decimal at this point, so "16"
                     ' must become "0x10" when the format goes back to hex.
                     Cell(j1939.tloData, 8, 0).Text = "300"
                     Cell(j1939.tloData, 9, 0).Text = "16"
                     Acknowledge(seen)
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     Assert.Equal("0x10", Cell(j1939.tloData, 9, 0).Text)

                     main.CANOpenToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     Dim canopen = Child(Of frmTransmitOnceCANOpen)(main)
                     CType(Cell(canopen.tloData, 0, 0), ComboBox).SelectedIndex = 3
                     Cell(canopen.tloData, 6, 0).Text = "zz"
                     Cell(canopen.tloData, 7, 0).Text = "10"
                     Acknowledge(seen)
                     ' This toggle goes back to decimal, so hex "10" after the bad "zz" must
                     ' become "16".
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     Assert.Equal("16", Cell(canopen.tloData, 7, 0).Text)
                     ' Four messages in all: two from the first toggle, then one each from the
                     ' J1939 and CANopen windows.
                     Assert.Equal(4, seen.Count)
                 End Sub)
    End Sub

    ' Unchecking RTR on a time stamp row left its locked DLC at 0, so an empty
    ' frame went out instead of six bytes.
    <Fact>
    Public Sub CANopenTimeStampRowGetsItsSixBytesBackWhenRtrIsUnchecked()
        WithMain(Sub(main)
                     main.CANOpenToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceCANOpen)(main)
                     ' Type index 1 is the time stamp row. Checking RTR locks its DLC at 0.
                     CType(Cell(once.tloData, 0, 0), ComboBox).SelectedIndex = 1
                     Dim rtr = CType(Cell(once.tloData, 5, 0), CheckBox)
                     rtr.Checked = True
                     ' Unchecking RTR must restore DLC index 6, the six bytes that the row sends.
                     rtr.Checked = False
                     Assert.Equal(6, CType(Cell(once.tloData, 4, 0), ComboBox).SelectedIndex)
                 End Sub)
    End Sub

End Class
