Imports System.IO

Public Class TraceSlipTests

    ''' <summary>
    ''' Sends the CANOpen default row once. It waits for data column 6 to read "0x01" and then
    ''' toggles decimal display on and off. The value must come back with its 0x prefix.
    ''' </summary>
    <Fact>
    Public Sub CANOpenDataToggledBackToHexKeepsItsPrefix()
        WithMain(Sub(main)
                     main.CANOpenToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     ' Only the send button in column 14 is clicked, so the row's existing
                     ' contents are sent.
                     CType(Cell(Child(Of frmTransmitOnceCANOpen)(main).tloData, 14, 0), Button).PerformClick()
                     Dim trace = Child(Of frmFixedTraceCANOpen)(main)
                     ' While the cell is missing, ?. yields Nothing, which compares unequal to
                     ' "0x01", so polling goes on.
                     Assert.True(PumpUntil(Function() Cell(trace.tloData, 6, 0)?.Text = "0x01"), TableText(trace.tloData))
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     ' The second click returns to hex, and the cell must match what it showed
                     ' before the toggles.
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     Assert.Equal("0x01", Cell(trace.tloData, 6, 0).Text)
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ''' <summary>
    ''' Sets two periodic CANOpen rows: row 0 uses combo entry 12, column-1 value 7, ID 1A0 and
    ''' period 60000, and row 1 uses entry 3, value 5 and period 20. It starts while paused and
    ''' resumes later, then expects the row for 7 to show it in hex as 0x07.
    ''' </summary>
    <Fact>
    Public Sub CANOpenRpdoxRowBuiltAfterResumeShowsItsNodeInHex()
        WithMain(Sub(main)
                     main.CANOpenToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodCANOpen)(main)
                     CType(Cell(period.tloData, 0, 0), ComboBox).SelectedIndex = 12
                     Cell(period.tloData, 1, 0).Text = "7"
                     Cell(period.tloData, 2, 0).Text = "1A0"
                     Cell(period.tloData, 15, 0).Text = "60000"
                     CType(Cell(period.tloData, 0, 1), ComboBox).SelectedIndex = 3
                     Cell(period.tloData, 1, 1).Text = "5"
                     Cell(period.tloData, 15, 1).Text = "20"
                     ' Pause is pressed before Start, so frames from the start of the run arrive
                     ' while the display is paused. Their rows are built only after the second
                     ' pause click resumes the display.
                     main.ToolStripPause.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     Pump(200)
                     main.ToolStripPause.PerformClick()
                     Dim trace = Child(Of frmFixedTraceCANOpen)(main)
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("0x1A0")), TableText(trace.tloData))
                     ' The analyzer is stopped first, so the final check reads a table that is no
                     ' longer being updated.
                     main.StartToolStripMenuItem.PerformClick()
                     Assert.Contains("RPDOx 0x07 ", TableText(trace.tloData))
                 End Sub)
    End Sub

    ''' <summary>
    ''' Sends three J1939 frames that differ only in PS: F1 while showing, F2 while paused and F3
    ''' after resume. The F2 row in row 1 must be filled and must show its ID in hex after a decimal
    ''' round trip.
    ''' </summary>
    <Fact>
    Public Sub J1939RowOfAnIdStoredWhileDisplayPausedIsFilledAfterResume()
        WithMain(Sub(main)
                     main.J1939ToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceJ1939)(main)
                     Dim trace = Child(Of frmFixedTraceJ1939)(main)
                     ' Each pair is a column index and the text for row 0. These fields stay the
                     ' same for all three sends.
                     For Each cellText In {(2, "0"), (3, "0"), (4, "FE"), (6, "00"), (8, "11")}
                         Cell(once.tloData, cellText.Item1, 0).Text = cellText.Item2
                     Next
                     CType(Cell(once.tloData, 7, 0), ComboBox).SelectedIndex = 0
                     ' Keeps the ID in column 0 and the PS in column 5 in agreement. For example,
                     ' "F1" gives ID FEF1 with PS F1, and then the column 16 button sends it.
                     Dim send = Sub(ps As String)
                                    Cell(once.tloData, 0, 0).Text = "FE" & ps
                                    Cell(once.tloData, 5, 0).Text = ps
                                    CType(Cell(once.tloData, 16, 0), Button).PerformClick()
                                End Sub
                     send("F1")
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("0xFEF1")), TableText(trace.tloData))
                     main.ToolStripPause.PerformClick()
                     send("F2")
                     ' Waits until the trace window itself shows the pause, so that F2 is sent
                     ' while the display is paused.
                     Assert.True(PumpUntil(Function() trace.PauseTraceToolStripMenuItem.Text = "Resume"))
                     main.ToolStripPause.PerformClick()
                     send("F3")
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("0xFEF3")), TableText(trace.tloData))
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     ' Row 1 is the F2 frame stored during the pause. It sits between F1 and F3,
                     ' and after the two toggles it must read "0xFEF2".
                     Assert.Equal("0xFEF2", Cell(trace.tloData, 1, 1).Text)
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ''' <summary>
    ''' Sets a capture for ID 321, then sends 321 periodically to a fixed trace. The trace window is
    ''' closed in the middle of an update, and after a stop and reopen it must show 0x321 again.
    ''' </summary>
    <Fact>
    Public Sub FixedTraceClosedWhileCapturedFramesArriveUpdatesAgainWhenReopened()
        WithMain(Sub(main)
                     ' When the capture dialog opens, the handler sets up the 7FF answer for the
                     ' next input, types 321 into the first text box and accepts.
                     OnDialog(Sub(f)
                                  AnswerInput("7FF")
                                  Controls(f).OfType(Of TextBox)().First().Text = "321"
                                  f.AcceptButton.PerformClick()
                              End Sub)
                     ' The dialog handler must be registered before this click, because the click
                     ' is what brings up the dialog.
                     main.CaptureCANIDToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     Cell(period.tloData, 0, 0).Text = "321"
                     Cell(period.tloData, 13, 0).Text = "10"
                     main.StartToolStripMenuItem.PerformClick()
                     Assert.True(PumpUntil(Function() RowText(Child(Of frmFixedTraceNoProtocol)(main).tloData, 0).Contains("0x321")))
                     ' Closed while a batch is being drawn into it; reopened while stopped.
                     Assert.True(PumpUntil(Function() frmMain.getSignal4fixedWin = 0))
                     Child(Of frmFixedTraceNoProtocol)(main).Close()
                     main.StartToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     ' The result is kept instead of asserted at once. This way the flag below is
                     ' set and Stop runs even when the wait times out.
                     Dim updated As Boolean = PumpUntil(Function() RowText(Child(Of frmFixedTraceNoProtocol)(main).tloData, 0).Contains("0x321"))
                     ' Lets a receive thread left waiting for the window go, so Stop can end.
                     frmMain.getSignal4fixedWin = 1
                     main.StartToolStripMenuItem.PerformClick()
                     Assert.True(updated)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Decimal ID display is switched on before the trace windows open. Sending 291 must show "TX
    ''' 291 " in each window, and switching back must give "TX 0x123 ", because 291 = 1×256 + 2×16 +
    ''' 3 = 0x123.
    ''' </summary>
    <Fact>
    Public Sub TraceWindowsFirstShownAfterAToggleFollowTheNextOne()
        WithMain(Sub(main)
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.RollingTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     SendOnce(main, "291")
                     ' Every MDI child of this type is collected, so each matching trace window is
                     ' checked.
                     Dim traces = main.MdiChildren.OfType(Of frmFixedTraceNoProtocol)().ToList()
                     Assert.True(PumpUntil(Function() traces.All(Function(t) RowText(t.tloData, 0).StartsWith("TX 291 "))))
                     main.StartToolStripMenuItem.PerformClick()
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     ' Checked after Stop, so the toggle must have rewritten rows that were
                     ' already drawn in every window.
                     Assert.All(traces, Sub(t) Assert.StartsWith("TX 0x123 ", RowText(t.tloData, 0)))
                 End Sub)
    End Sub

    ''' <summary>
    ''' For each of the three protocols, waits for a first trace row, stops, clears the trace, and
    ''' checks that the removed label was disposed.
    ''' </summary>
    <Fact>
    Public Sub ClearTraceDisposesTheLabelsItTakesOut()
        WithMain(Sub(main)
                     ' Waits for the first row, stops, clears, and tells whether that row's label was disposed.
                     Dim cleared = Function(table As TableLayoutPanel, clear As ToolStripMenuItem) As Boolean
                                       Assert.True(PumpUntil(Function() Cell(table, 0, 0) IsNot Nothing))
                                       main.StartToolStripMenuItem.PerformClick()
                                       ' The label is taken before clearing, because afterwards
                                       ' Cell would no longer find it in the table.
                                       Dim label As Control = Cell(table, 0, 0)
                                       clear.PerformClick()
                                       Return label.IsDisposed
                                   End Function
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     SendOnce(main, "123")
                     Dim plain = Child(Of frmFixedTraceNoProtocol)(main)
                     Assert.True(cleared(plain.tloData, plain.ClearTraceToolStripMenuItem))

                     ' Switching the protocol and opening the windows again gives the J1939 trace
                     ' and transmit forms. This row sends ID FEF1 with matching PS F1.
                     main.J1939ToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     Dim onceJ1939 = Child(Of frmTransmitOnceJ1939)(main)
                     For Each cellText In {(0, "FEF1"), (2, "0"), (3, "0"), (4, "FE"), (5, "F1"), (6, "00"), (8, "11")}
                         Cell(onceJ1939.tloData, cellText.Item1, 0).Text = cellText.Item2
                     Next
                     CType(Cell(onceJ1939.tloData, 7, 0), ComboBox).SelectedIndex = 0
                     CType(Cell(onceJ1939.tloData, 16, 0), Button).PerformClick()
                     Dim j1939 = Child(Of frmFixedTraceJ1939)(main)
                     Assert.True(cleared(j1939.tloData, j1939.ClearTraceToolStripMenuItem))

                     main.CANOpenToolStripMenuItem.PerformClick()
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     ' As in the first test, the CANOpen default row is sent through its column 14
                     ' button.
                     CType(Cell(Child(Of frmTransmitOnceCANOpen)(main).tloData, 14, 0), Button).PerformClick()
                     Dim canopen = Child(Of frmFixedTraceCANOpen)(main)
                     Assert.True(cleared(canopen.tloData, canopen.ClearTraceToolStripMenuItem))
                 End Sub)
    End Sub

    ''' <summary>Types a file name into the next file dialog and accepts it.</summary>
    Private Shared Sub AnswerFile(ByVal name As String)
        OnDialog(Sub(f)
                     ' The file name goes into the first combo box whose text is empty. First
                     ' throws if none is empty.
                     Controls(f).OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = name
                     f.AcceptButton.PerformClick()
                 End Sub)
    End Sub

    ''' <summary>
    ''' Saves with termination on, turns it off, then opens the same file. The menu item must be
    ''' checked again, so the saved setting was applied on open.
    ''' </summary>
    <Fact>
    Public Sub ConfigFileSavedWithTerminationOnChecksTheMenuWhenUsed()
        WithMain(Sub(main)
                     Dim file As String = Path.Combine(Directory.GetCurrentDirectory(), "on.cfg")
                     main.BusTerminationToolStripMenuItem.PerformClick()
                     AnswerFile(file)
                     main.SaveTransmitFileAsToolStripMenuItem.PerformClick()
                     main.BusTerminationToolStripMenuItem.PerformClick()
                     AnswerFile(file)
                     main.OpenTransmitFileToolStripMenuItem.PerformClick()
                     Assert.True(main.BusTerminationToolStripMenuItem.Checked)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Opens first.cfg and then does Save As to second.cfg. A plain Save with termination on must
    ''' then write to second.cfg, the last Save As target, not to the file opened before it.
    ''' </summary>
    <Fact>
    Public Sub ConfigFileSaveWritesTheFileLastSavedAs()
        WithMain(Sub(main)
                     Dim first As String = Path.Combine(Directory.GetCurrentDirectory(), "first.cfg")
                     Dim second As String = Path.Combine(Directory.GetCurrentDirectory(), "second.cfg")
                     AnswerFile(first)
                     main.SaveTransmitFileAsToolStripMenuItem.PerformClick()
                     AnswerFile(first)
                     main.OpenTransmitFileToolStripMenuItem.PerformClick()
                     AnswerFile(second)
                     main.SaveTransmitFileAsToolStripMenuItem.PerformClick()
                     ' Termination is changed after Save As, so it reaches second.cfg only through
                     ' the plain Save.
                     main.BusTerminationToolStripMenuItem.PerformClick()
                     main.SaveTransmitFileToolStripMenuItem.PerformClick()
                     main.BusTerminationToolStripMenuItem.PerformClick()
                     AnswerFile(second)
                     main.OpenTransmitFileToolStripMenuItem.PerformClick()
                     Assert.True(main.BusTerminationToolStripMenuItem.Checked)
                 End Sub)
    End Sub

    ''' <summary>
    ''' A period of 2000 typed into an open periodic window must be in the saved file. After opening
    ''' the file, the reopened window must show 2000.
    ''' </summary>
    <Fact>
    Public Sub ConfigFileSavedWhileATransmitWindowIsOpenKeepsItsTypedRows()
        WithMain(Sub(main)
                     Dim file As String = Path.Combine(Directory.GetCurrentDirectory(), "rows.cfg")
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Cell(Child(Of frmTransmitPeriodNoProtocol)(main).tloData, 13, 0).Text = "2000"
                     AnswerFile(file)
                     main.SaveTransmitFileAsToolStripMenuItem.PerformClick()
                     AnswerFile(file)
                     main.OpenTransmitFileToolStripMenuItem.PerformClick()
                     ' The periodic window is opened again through the menu, so the value shown
                     ' comes from the loaded file.
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Assert.Equal("2000", Cell(Child(Of frmTransmitPeriodNoProtocol)(main).tloData, 13, 0).Text)
                 End Sub)
    End Sub

End Class
