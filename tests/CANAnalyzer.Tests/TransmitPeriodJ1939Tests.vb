''' <summary>
''' Drives the main form through menu clicks to test the J1939 Transmit Periodically window end to
''' end. Each test types rows into the window's table, and the tests that start the analyzer then
''' poll the J1939 fixed trace until the expected frames appear. OpenPeriodic fixes the order in
''' which the windows are opened, TypeRow fills a row's identifier cells, and TraceRow finds a PGN's
''' row in the trace. Cells are addressed as Cell(table, column, row), with the private constants
''' giving the window's column indexes. A test that starts the analyzer clicks Start a second time
''' before it ends.
''' </summary>
Public Class TransmitPeriodJ1939Tests

    ' Columns of frmTransmitPeriodJ1939's rows.
    Private Const PGN = 0, Priority = 1, Res = 2, Page = 3, PF = 4, PS = 5, SA = 6, Mode = 8, StartPos = 9, D1 = 11, Period = 19, Update = 21

    ''' <summary>With J1939 selected, opens the J1939 fixed trace and Transmit Periodically.</summary>
    Private Function OpenPeriodic(ByVal main As frmMain) As frmTransmitPeriodJ1939
        ' The protocol is chosen before any window opens, so the trace and transmit windows that
        ' follow are the J1939 forms that Child looks up; the fixed trace is opened so that sent
        ' frames have somewhere to appear.
        main.J1939ToolStripMenuItem.PerformClick()
        main.FixedTraceToolStripMenuItem.PerformClick()
        main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
        Return Child(Of frmTransmitPeriodJ1939)(main)
    End Function

    ''' <summary>Types a row's identifier the way the Leave handlers leave it filled in.</summary>
    Private Sub TypeRow(ByVal window As frmTransmitPeriodJ1939, ByVal row As Integer, ByVal pgnText As String, ByVal saText As String, ByVal periodText As String)
        ' PF and PS are cut from the PGN text, so "FEF1" gives PF "FE" and PS "F1", and "EA00"
        ' gives "EA" and "00". pgnText needs at least two characters or Substring throws; Res and
        ' Page are always "0".
        Dim texts As New Dictionary(Of Integer, String) From {{PGN, pgnText}, {Res, "0"}, {Page, "0"}, {PF, pgnText.Substring(0, 2)}, {PS, pgnText.Substring(2)}, {SA, saText}, {Period, periodText}}
        For Each entry In texts
            ' The dictionary keys are column indexes, so each value lands in its own column of the
            ' given row.
            Cell(window.tloData, entry.Key, row).Text = entry.Value
        Next
    End Sub

    Private Function TraceRow(ByVal trace As frmFixedTraceJ1939, ByVal pgnText As String) As Integer
        ' Returns the first trace row whose column 1 text equals pgnText, or -1 if there is none.
        ' A missing cell counts as "", so a row with no cell there never matches.
        Return Enumerable.Range(0, trace.tloData.RowCount).Where(Function(r) If(Cell(trace.tloData, 1, r)?.Text, "") = pgnText).DefaultIfEmpty(-1).First()
    End Function

    <Fact>
    Public Sub IncrementRowAppearsInJ1939FixedTraceWithPgnPrioritySaAndRisingCount()
        WithMain(Sub(main)
                     Dim window = OpenPeriodic(main)
                     ' The row keeps its default mode; the test name expects the first data byte
                     ' to rise from frame to frame.
                     TypeRow(window, 0, "FEF1", "05", "20")
                     ' Priority index 6 is checked below as the text "6" in trace column 2.
                     CType(Cell(window.tloData, Priority, 0), ComboBox).SelectedIndex = 6
                     main.StartToolStripMenuItem.PerformClick()

                     Dim trace = Child(Of frmFixedTraceJ1939)(main)
                     Dim seen As New HashSet(Of String)
                     ' Waits until trace column 9 has shown at least three distinct values for the
                     ' 0xFEF1 row, which proves the data changes between frames. TableText is the
                     ' failure message.
                     Assert.True(PumpUntil(Function()
                                               Dim r As Integer = TraceRow(trace, "0xFEF1")
                                               If r >= 0 AndAlso Cell(trace.tloData, 9, r) IsNot Nothing Then seen.Add(Cell(trace.tloData, 9, r).Text)
                                               Return seen.Count >= 3
                                           End Function), TableText(trace.tloData))
                     Dim row As Integer = TraceRow(trace, "0xFEF1")
                     Assert.Equal("6", Cell(trace.tloData, 2, row).Text)
                     Assert.Equal("0x05", Cell(trace.tloData, 7, row).Text)
                     ' Column 19 is read once here and must later rise above this value, which
                     ' shows that repeats of the PGN update this one row.
                     Dim count As Integer = CInt(Cell(trace.tloData, 19, row).Text)
                     Assert.True(PumpUntil(Function() CInt(Cell(trace.tloData, 19, row).Text) > count))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub UpdateOfManualRowChangesTheDataItsFrameSends()
        WithMain(Sub(main)
                     Dim window = OpenPeriodic(main)
                     ' Row 0 is in use and row 1 is not, so row 2 is the second watchdog.
                     TypeRow(window, 0, "FEF1", "05", "20")
                     TypeRow(window, 2, "FEF2", "06", "20")
                     ' Index 2 is the mode that the reopen test reads back as "Manual", so D1 is
                     ' sent as typed.
                     CType(Cell(window.tloData, Mode, 2), ComboBox).SelectedIndex = 2
                     Cell(window.tloData, D1, 2).Text = "11"
                     main.StartToolStripMenuItem.PerformClick()

                     Dim trace = Child(Of frmFixedTraceJ1939)(main)
                     ' The recomputed row index lets the wait start before the PGN's row exists.
                     Assert.True(PumpUntil(Function() TraceRow(trace, "0xFEF2") >= 0 AndAlso Cell(trace.tloData, 9, TraceRow(trace, "0xFEF2"))?.Text = "0x11"), TableText(trace.tloData))
                     Cell(window.tloData, D1, 2).Text = "22"
                     ' The Update button takes the new D1 while the analyzer is running, and no
                     ' restart is needed.
                     CType(Cell(window.tloData, Update, 2), Button).PerformClick()
                     Assert.True(PumpUntil(Function() Cell(trace.tloData, 9, TraceRow(trace, "0xFEF2")).Text = "0x22"), TableText(trace.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub InvalidPgnOrEmptyManualByteKeepsTheAnalyzerStopped()
        WithMain(Sub(main)
                     Dim window = OpenPeriodic(main)
                     TypeRow(window, 0, "FEF1", "05", "20")
                     ' Out of range, a PDU1 PGN with a nonzero low byte, and a Manual value at
                     ' byte 3 (bytes 1 and 2 greyed) whose box is empty.
                     For Each bad As Action In {Sub() Cell(window.tloData, PGN, 0).Text = "40000",
                                                Sub() Cell(window.tloData, PGN, 0).Text = "EA21",
                                                Sub()
                                                    Cell(window.tloData, PGN, 0).Text = "FEF1"
                                                    CType(Cell(window.tloData, Mode, 0), ComboBox).SelectedIndex = 2
                                                    CType(Cell(window.tloData, StartPos, 0), ComboBox).SelectedIndex = 2
                                                End Sub}
                         bad()
                         Dim seen As New List(Of String)
                         ' The handler is registered before Start, and Single requires exactly one
                         ' message per attempt.
                         Acknowledge(seen)
                         main.StartToolStripMenuItem.PerformClick()
                         Assert.Contains("Error in PGN PF FS SA Res Page and Data Input", seen.Single())
                         ' The label still reads "Start", which means the failed attempt left the
                         ' analyzer stopped, so the next pass makes a fresh start attempt.
                         Assert.Equal("Start", main.StartToolStripMenuItem.Text)
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub RowsSurviveClosingAndReopeningTheWindow()
        WithMain(Sub(main)
                     Dim window = OpenPeriodic(main)
                     TypeRow(window, 3, "EA00", "F9", "250")
                     CType(Cell(window.tloData, Mode, 3), ComboBox).SelectedIndex = 2
                     CType(Cell(window.tloData, StartPos, 3), ComboBox).SelectedIndex = 1
                     ' StartPos index 1 is read back as "2", so D1 + 1 (byte 2) is the first
                     ' Manual byte that can take a value.
                     Cell(window.tloData, D1 + 1, 3).Text = "7F"
                     window.Close()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim reopened = Child(Of frmTransmitPeriodJ1939)(main)
                     ' The reopened window is a new instance, so its row values must come from a
                     ' store and not from the closed form.
                     Assert.NotSame(window, reopened)
                     ' Columns 0 to 10 of row 3 come back normalised: the PGN, PF, PS and SA take
                     ' a 0x prefix, priority shows 5 and column 7 shows 8 although neither was
                     ' typed, and StartPos shows "2".
                     Assert.Equal("0xEA00 5 0 0 0xEA 0x00 0xF9 8 Manual 2 1", String.Join(" ", Enumerable.Range(0, 11).Select(Function(c) Cell(reopened.tloData, c, 3).Text)))
                     Assert.Equal("0x7F", Cell(reopened.tloData, D1 + 1, 3).Text)
                     Assert.Equal("250", Cell(reopened.tloData, Period, 3).Text)
                 End Sub)
    End Sub

End Class
