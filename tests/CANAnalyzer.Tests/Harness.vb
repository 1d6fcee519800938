Imports System.IO
Imports System.Threading
Imports System.Runtime.ExceptionServices

' The windows share frmMain's Shared tables and the working directory, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the main window the way the program does (its My.Forms default instance), on an STA
''' thread of its own, in a new temp working directory, and closes it after the test.
''' </summary>
Public Module Harness

    Public Sub WithMain(ByVal body As Action(Of frmMain), Optional ByVal workDir As String = Nothing)
        If workDir Is Nothing Then workDir = NewDir()
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(
            Sub()
                ' The test host swallows an exception that ends this thread, so all of it is caught and rethrown.
                Dim main As frmMain = Nothing
                Try
                    Directory.SetCurrentDirectory(workDir)
                    ' frmMain's Shared tables start as in a new process: its type initializer runs again.
                    GetType(frmMain).TypeInitializer.Invoke(Nothing, Nothing)
                    frmMain.CANOpenTPDOx_FromOnce = Nothing
                    frmMain.CANOpenTPDOx_FromPeriods = Nothing
                    frmMain.CANOpenRPDOx_FromOnce = Nothing
                    frmMain.CANOpenRPDOx_FromPeriods = Nothing
                    frmMain.CANOpenSYNC = Nothing
                    main = CAN_Analyzer.My.MyProject.Forms.frmMain
                    main.Show()
                    Application.DoEvents()
                    body(main)
                Catch ex As Exception
                    failure = ExceptionDispatchInfo.Capture(ex)
                Finally
                    Try
                        main.Close()
                        main.Dispose()
                        ' Finalize what the closed windows leave here, not on Mono's finalizer thread while the next test draws.
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                    Catch ex As Exception
                        If failure Is Nothing Then failure = ExceptionDispatchInfo.Capture(ex)
                    End Try
                End Try
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Public Function NewDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "cananalyzer-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Pumps messages until cond holds or ms pass; returns cond.</summary>
    Public Function PumpUntil(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < ms
        Return cond()
    End Function

    Public Sub Pump(ByVal ms As Integer)
        PumpUntil(Function() False, ms)
    End Sub

    ''' <summary>
    ''' Answers the next modal dialog (InputBox, MsgBox, ShowDialog) from a timer: handler gets the
    ''' dialog form. The texts it showed are collected in seen.
    ''' </summary>
    Public Sub OnDialog(ByVal handler As Action(Of Form), Optional ByVal seen As List(Of String) = Nothing)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' The newest open dialog, so a message box over a dialog is answered first.
                Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o.Modal AndAlso o.Visible AndAlso o.DialogResult = DialogResult.None)
                If f Is Nothing Then Return
                timer.Stop()
                timer.Dispose()
                If seen IsNot Nothing Then seen.Add(AllText(f))
                handler(f)
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Closes the next modal dialog with its first button (OK), collecting its texts.</summary>
    Public Sub Acknowledge(ByVal seen As List(Of String))
        OnDialog(Sub(f) Controls(f).OfType(Of Button)().First().PerformClick(), seen)
    End Sub

    ''' <summary>Types text into the next InputBox and presses OK.</summary>
    Public Sub AnswerInput(ByVal text As String)
        OnDialog(Sub(f)
                     Controls(f).OfType(Of TextBox)().First().Text = text
                     f.AcceptButton.PerformClick()
                 End Sub)
    End Sub

    Public Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    Public Function AllText(ByVal parent As Control) As String
        Return parent.Text & " | " & String.Join(" | ", Controls(parent).Select(Function(c) c.Text))
    End Function

    Public Function Child(Of T As Form)(ByVal main As frmMain) As T
        Return main.MdiChildren.OfType(Of T)().First()
    End Function

    ''' <summary>Sends one plain-CAN frame from the once window's first row.</summary>
    Public Sub SendOnce(ByVal main As frmMain, ByVal id As String, ParamArray data() As String)
        Dim once = Child(Of frmTransmitOnceNoProtocol)(main)
        Cell(once.tloData, 0, 0).Text = id
        CType(Cell(once.tloData, 1, 0), ComboBox).SelectedIndex = data.Length
        For i As Integer = 0 To data.Length - 1
            Cell(once.tloData, 3 + i, 0).Text = data(i)
        Next
        CType(Cell(once.tloData, 11, 0), Button).PerformClick()
    End Sub

    ''' <summary>The control at a column and row of a window's data table.</summary>
    Public Function Cell(ByVal table As TableLayoutPanel, ByVal col As Integer, ByVal row As Integer) As Control
        Return table.GetControlFromPosition(col, row)
    End Function

    ''' <summary>The texts of one row of a data table, joined by spaces.</summary>
    Public Function RowText(ByVal table As TableLayoutPanel, ByVal row As Integer) As String
        Return String.Join(" ", Enumerable.Range(0, table.ColumnCount).Select(Function(c) If(Cell(table, c, row)?.Text, "")))
    End Function

    ''' <summary>All rows of a data table as text.</summary>
    Public Function TableText(ByVal table As TableLayoutPanel) As String
        Return String.Join(vbLf, Enumerable.Range(0, table.RowCount).Select(Function(r) RowText(table, r)))
    End Function

End Module
