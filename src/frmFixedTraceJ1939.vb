''' <summary>
''' Shows trace frames as a grid of labels in a TableLayoutPanel, in a mode chosen at construction.
''' In fixed mode each buffer row owns one table row, created once and then overwritten; in rolling
''' mode at most 100 rows scroll up as frames arrive. Callers on any thread pass a frame count to
''' updateDataDisplay or updateDataDisplay4Rolling, which read the fields from shared arrays on
''' frmMain and reach controls through _ThreadSafe wrappers that marshal onto the UI thread.
''' FixedDataLabelArray holds every label by column and row, and updateHexDecFormat reformats them
''' in place. Clearing waits on a frmMain flag before emptying the table and shrinking the buffers.
''' </summary>
Public Class frmFixedTraceJ1939
    ''' <summary>
    ''' Labels indexed (column, row): 20 columns (0–19) in fixed mode and 19 (0–18) in rolling mode.
    ''' Rows are the second index because ReDim Preserve can only grow the last dimension.
    ''' </summary>
    Dim FixedDataLabelArray(,) As Label
    ''' <summary>
    ''' Fixed mode: the number of table rows built so far, which is also the first row index that
    ''' does not exist yet. A frame whose row is at or above it causes rows to be created; a frame
    ''' below it overwrites existing labels.
    ''' </summary>
    Dim index_old As Integer = 0
    ''' <summary>
    ''' Rolling mode: the number of rows built so far, held at 100 once the table is full;
    ''' updateHexDecFormat also walks this many rows in rolling mode.
    ''' </summary>
    Dim myNextIndex As Integer = 0
    ''' <summary>
    ''' Rolling mode, once full: the first table row that new frames are written to after the older
    ''' rows have been shifted up.
    ''' </summary>
    Dim NewStartLine As Integer = 0
    ''' <summary>
    ''' Rolling mode: set when the table first reaches 100 rows, which switches updates from
    ''' creating labels to rewriting them; only Clear resets it.
    ''' </summary>
    Dim Full As Boolean = False
    ''' <summary>
    ''' Set from the context menu, or when frmMain.PauseDisplay is seen; while it is True both
    ''' update methods return without touching the table.
    ''' </summary>
    Public Pause As Boolean = False
    ''' <summary>
    ''' True only while ClearTraceToolStripMenuItem_Click is clearing the table and buffers.
    ''' </summary>
    Public ClearData As Boolean = False
    ''' <summary>
    ''' Mode chosen by the constructor. It picks the title, the column count, which frmMain
    ''' handshake flag and buffers Clear uses, and whether lblCount is shown.
    ''' </summary>
    Dim myRolling As Boolean = False

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' SEND Data between Threads
    Public Delegate Sub addRowStylesTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowStyle As RowStyle)

    ''' <summary>
    ''' Each delegate type here has the same signature as one of the _ThreadSafe wrappers below,
    ''' which wraps itself in it to re-run on the UI thread. getLabelText_Delegate's parameter has
    ''' no type, so it takes an Object.
    ''' </summary>
    Public Delegate Sub addControlTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Label As Label, ByVal j As Integer, ByVal i As Integer)

    Public Delegate Function getLabelText_Delegate(ByVal Label) As String

    Public Delegate Function getTablelayoutPannelRowCount_Delegate(ByVal TableLayoutPannel As TableLayoutPanel) As Integer

    Public Delegate Sub setLabelText_Delegate(ByVal Label As Label, ByVal Text As String)
    Public Delegate Sub setTablelayoutPannelRowCount_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowCount As Integer)

    Public Delegate Sub setTablelayoutPannelSize_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Size As Size)

    Public Delegate Sub setVisibleTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal visible As Boolean)
    Public Delegate Sub set_labelBgColor_Delegate(ByVal Label As Label, ByVal color As Color)

    Public Delegate Sub ContextMenuStrip_Delegate(ByVal ContextMenuStrip As ContextMenuStrip, ByVal Text As String)

    Public Delegate Function tablelayoutPanelGetRowStyle(ByVal TableLayoutPannel As TableLayoutPanel) As RowStyle

    Public Delegate Sub tablelayoutPannelResumeLayout_Delegate(ByVal TableLayoutPannel As TableLayoutPanel)
    Public Delegate Sub tablelayoutPannelSuspendLayout_Delegate(ByVal TableLayoutPannel As TableLayoutPanel)
    Public Delegate Sub LabelSelect_delegate(ByVal Label As Label)

    Private Sub frmFixedTraceJ1939_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If (myRolling) Then
        End If
    End Sub

    ''' <summary>
    ''' Pins the form width at 888 pixels after every resize, so only the height can be changed by
    ''' the user.
    ''' </summary>
    Private Sub frmFixedTraceJ1939_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.Width = 888
    End Sub

    Private Sub frmFixedTraceJ1939_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The table starts hidden and with no rows; only the update methods add rows, and the
        ' first update call makes the table visible.
        tloData.Visible = False
        tloData.RowCount = 0
        ' DoubleBuffered is a protected Control property, so it is turned on through reflection
        ' with NonPublic binding flags; this reduces flicker while many labels are added and
        ' rewritten.
        SplitContainer1.Panel2.[GetType]().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(SplitContainer1.Panel2, True, Nothing)
        TableLayoutPanel1.[GetType]().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(TableLayoutPanel1, True, Nothing)
        tloData.[GetType]().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(tloData, True, Nothing)
        ' The count label is shown only in fixed mode, and the rolling table has no count column
        ' either.
        If (myRolling) Then
            lblCount.Visible = False
        Else
            lblCount.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' This is the pattern every _ThreadSafe wrapper follows. Off the UI thread, the method wraps
    ''' itself in its delegate and re-enters through Me.Invoke, which blocks until the UI thread has
    ''' run it; there InvokeRequired is False, so the work is done. Exceptions from Invoke are
    ''' swallowed, so a call made while the form is being torn down is dropped.
    ''' </summary>
    Private Sub tablelayoutPannelSuspendLayout_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel)
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New tablelayoutPannelSuspendLayout_Delegate(AddressOf tablelayoutPannelSuspendLayout_ThreadSafe)

            Try
                Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            TableLayoutPannel.SuspendLayout()
        End If
    End Sub
    Private Sub tablelayoutPannelResumeLayout_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel)
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New tablelayoutPannelResumeLayout_Delegate(AddressOf tablelayoutPannelResumeLayout_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            TableLayoutPannel.ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' If Invoke throws, the row style is read directly, so the caller still gets one to copy.
    ''' </summary>
    Private Function tablelayoutPannelGetRowStyle_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel) As RowStyle
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New tablelayoutPanelGetRowStyle(AddressOf tablelayoutPannelGetRowStyle_ThreadSafe)
            Try
                Return Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
                Return TableLayoutPannel.RowStyles(0)
            End Try
        Else
            ' Row style 0 is the template that every new row copies, so the table must already
            ' hold at least one row style.
            Return TableLayoutPannel.RowStyles(0)
        End If
    End Function

    Private Sub setTablelayoutPannelSize_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Size As Size)
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New setTablelayoutPannelSize_Delegate(AddressOf setTablelayoutPannelSize_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, Size})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            TableLayoutPannel.Size = Size
        End If
    End Sub

    ''' <summary>
    ''' If Invoke throws, the Catch falls through to the end of the function, which then returns the
    ''' Integer default of 0.
    ''' </summary>
    Private Function getTablelayoutPannelRowCount_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel) As Integer
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New getTablelayoutPannelRowCount_Delegate(AddressOf getTablelayoutPannelRowCount_ThreadSafe)
            Try
                Return Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            Return TableLayoutPannel.RowCount
        End If
    End Function

    Private Sub setTablelayoutPannelRowCount_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowCount As Integer)
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New setTablelayoutPannelRowCount_Delegate(AddressOf setTablelayoutPannelRowCount_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, RowCount})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            TableLayoutPannel.RowCount = RowCount
        End If
    End Sub

    ''' <summary>
    ''' Callers pass a new RowStyle for each row, built from the template's SizeType and Height, so
    ''' rows never share one RowStyle instance.
    ''' </summary>
    Private Sub addRowStylesTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowStyle As RowStyle)
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New addRowStylesTablelayoutPannel_Delegate(AddressOf addRowStylesTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, RowStyle})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            TableLayoutPannel.RowStyles.Add(RowStyle)
        End If
    End Sub

    ''' <summary>
    ''' j is the column and i the row, in the (control, column, row) order that
    ''' TableLayoutPanel.Controls.Add expects.
    ''' </summary>
    Private Sub addControlTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Label As System.Windows.Forms.Label, ByVal j As Integer, ByVal i As Integer)
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New addControlTablelayoutPannel_Delegate(AddressOf addControlTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, Label, j, i})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            TableLayoutPannel.Controls.Add(Label, j, i)
        End If
    End Sub

    Private Sub setVisibleTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal visible As Boolean)
        If TableLayoutPannel.InvokeRequired Then
            Dim d As New setVisibleTablelayoutPannel_Delegate(AddressOf setVisibleTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, visible})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            TableLayoutPannel.Visible = visible
        End If
    End Sub

    Private Sub setLabelText_ThreadSafe(ByVal Label As System.Windows.Forms.Label, ByVal Text As String)
        If Label.InvokeRequired Then
            Dim d As New setLabelText_Delegate(AddressOf setLabelText_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {Label, Text})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            Label.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' If Invoke fails, the function ends without a Return and yields Nothing. The rolling row
    ''' shift copies that value, which sets an empty text.
    ''' </summary>
    Private Function getLabelText_ThreadSafe(ByVal Label As System.Windows.Forms.Label) As String
        If Label.InvokeRequired Then
            Dim d As New getLabelText_Delegate(AddressOf getLabelText_ThreadSafe)
            Try
                Return Me.Invoke(d, New Object() {Label})
            Catch ex As Exception
                'Ignore the exceiption thrown, when app exiting
            End Try
        Else
            Return Label.Text
        End If
    End Function

    ''' <summary>
    ''' Only the first item of the strip is relabelled; updateDataDisplay uses this to show "Resume"
    ''' when a global pause arrives.
    ''' </summary>
    Private Sub setContextMenuStripText_ThreadSafe(ByVal ContextMenuStrip As System.Windows.Forms.ContextMenuStrip, ByVal Text As String)
        If ContextMenuStrip.InvokeRequired Then
            Dim d As New ContextMenuStrip_Delegate(AddressOf setContextMenuStripText_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {ContextMenuStrip, Text})
            Catch ex As Exception
                'Ignore the exception thrown, when app exit
            End Try
        Else
            ContextMenuStrip.Items(0).Text = Text
        End If
    End Sub

    ''' <summary>
    ''' A label that has not been added to the table has no handle in its parent chain, so
    ''' InvokeRequired is False and the colour is set directly on the calling thread.
    ''' </summary>
    Private Sub setLabelBgColor_threadSafe(ByVal Label As System.Windows.Forms.Label, ByVal Color As System.Drawing.Color)
        If Label.InvokeRequired Then
            Dim d As New set_labelBgColor_Delegate(AddressOf setLabelBgColor_threadSafe)
            Try
                Me.Invoke(d, New Object() {Label, Color})
            Catch ex As Exception
                'Do nothing
            End Try
        Else
            Label.BackColor = Color
        End If
    End Sub

    ''' <summary>
    ''' Used only in the fixed update, to select a cell of the last yellow row reached in a batch.
    ''' </summary>
    Private Sub LabelSelect_threadSafe(ByVal Label As Label)
        If Label.InvokeRequired Then
            Dim d As New LabelSelect_delegate(AddressOf LabelSelect_threadSafe)
            Try
                Me.Invoke(d, New Object() {Label})
            Catch ex As Exception
                'Do nothing
            End Try
        Else
            Label.Select()
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub updateDataDisplay(ByVal FrameQty As UInt16, ByVal index As Integer(), ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean)
        ' Fixed-trace update: index holds the buffer row of each of the FrameQty frames, and the
        ' field values are read from frmMain.MyFixedTraceDataJ1939(column, row). A global pause
        ' latches the local Pause flag, so this window stays paused until it is resumed from its
        ' own menu, even if frmMain.PauseDisplay is cleared elsewhere.
        If (frmMain.PauseDisplay = True) Then
            Pause = True
            setContextMenuStripText_ThreadSafe(Me.ContextMenuStrip1, "Resume")
            Return
        End If
        If (frmMain.IamCloseingApp = True) Then
            Return
        End If
        If (Pause = True) Then
            Return
        End If
        ' Layout is suspended for the whole batch and resumed once at the end, so the table lays
        ' out once rather than after every added label.
        tablelayoutPannelSuspendLayout_ThreadSafe(tloData)
        ' Template row style that every row created in this call copies.
        Dim rs As RowStyle = tablelayoutPannelGetRowStyle_ThreadSafe(tloData)
        Dim find As Boolean
        ' Row of the last yellow frame met in this batch, or -1 if there is none; it is selected
        ' after the loop.
        Dim index_CurrentRow_ColorYellow As Integer
        index_CurrentRow_ColorYellow = -1
        For i As UInt16 = 0 To FrameQty - 1
            find = False
            ' A frame is skipped when the same row index appears later in the batch, so each row
            ' is drawn once, from its last occurrence. Example: index = {3, 5, 3} with FrameQty 3
            ' skips i = 0, then draws row 5 and row 3. The text comes from the shared buffer
            ' either way.
            If i < FrameQty - 1 Then
                For j As UInt16 = i + 1 To FrameQty - 1
                    If index(i) = index(j) Then
                        find = True
                        Exit For
                    End If
                Next
            End If
            If (find = True) Then
                Continue For
            End If
            ' The table's height becomes 20 pixels for each row up to and including index(i); for
            ' index(i) = 4 that is 100 pixels.
            If index(i) >= index_old Then
                setTablelayoutPannelSize_ThreadSafe(tloData, New Size(852, 20 * (index(i) + 1)))
            End If
            If index(i) >= index_old Then
                ' Only the row dimension grows; existing labels are kept, and the new slots hold
                ' Nothing until the loop below fills them.
                ReDim Preserve FixedDataLabelArray(19, index(i))
                ' Every row from index_old up to index(i) is created, not only index(i), so that
                ' no table row or array slot below index_old is left empty. Example: index_old = 2
                ' and index(i) = 4 build rows 2, 3 and 4 and leave index_old at 5.
                For k = index_old To index(i)
                    setTablelayoutPannelRowCount_ThreadSafe(tloData, getTablelayoutPannelRowCount_ThreadSafe(tloData) + 1)
                    addRowStylesTablelayoutPannel_ThreadSafe(tloData, New RowStyle(rs.SizeType, rs.Height))
                    For m = 0 To 19
                        FixedDataLabelArray(m, k) = New Label
                        ' Each label takes its width from its column's style and a height of 20,
                        ' the same per-row height used for the table size.
                        FixedDataLabelArray(m, k).Size = New Size(CInt(tloData.ColumnStyles(m).Width), 20)
                        FixedDataLabelArray(m, k).Dock = DockStyle.Left
                        FixedDataLabelArray(m, k).TextAlign = ContentAlignment.TopLeft

                        ' YellowColorWillBe_FixedWin(k) is the wanted colour state of row k, and
                        ' YellowColorCurrent_FixedWin(k) records what was actually painted; the
                        ' overwrite branch compares the two to skip repaints.
                        If (frmMain.YellowColorWillBe_FixedWin(k)) Then
                            setLabelBgColor_threadSafe(FixedDataLabelArray(m, k), Color.Yellow)
                            frmMain.YellowColorCurrent_FixedWin(k) = True
                        Else
                            setLabelBgColor_threadSafe(FixedDataLabelArray(m, k), SystemColors.Control)
                            frmMain.YellowColorCurrent_FixedWin(k) = False
                        End If

                        ' Gap rows created along the way get their stored text too, so a row
                        ' stored while the display was paused is not left blank.
                            Select Case m
                                Case 0 ' Tx Message
                                    ' Column 0: a stored 0 is shown as RX, and any other value as
                                    ' TX.
                                    If (frmMain.MyFixedTraceDataJ1939(m, k) = 0) Then
                                        'RX message
                                        FixedDataLabelArray(m, k).Text = "RX"
                                    Else
                                        FixedDataLabelArray(m, k).Text = "TX"
                                    End If
                                Case 1 ' ID
                                    ' The ID uses "X" with no padding, while PF, PS, SA and the
                                    ' data bytes use "X2". A value of 5 therefore shows as 0x5 in
                                    ' the ID column but as 0x05 in those columns.
                                    If (IDUseHex = True) Then
                                        FixedDataLabelArray(m, k).Text = "0x" + frmMain.MyFixedTraceDataJ1939(m, k).ToString("X")
                                    Else
                                        FixedDataLabelArray(m, k).Text = frmMain.MyFixedTraceDataJ1939(m, k).ToString("D")
                                    End If
                                Case 2 ' Priority
                                    FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                Case 3 ' Reserve
                                    FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                Case 4 ' Page
                                    FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                Case 5 ' PF
                                    If (IDUseHex = True) Then
                                        FixedDataLabelArray(m, k).Text = "0x" + frmMain.MyFixedTraceDataJ1939(m, k).ToString("X2")
                                    Else
                                        FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                    End If
                                Case 6 ' PS
                                    If (IDUseHex = True) Then
                                        FixedDataLabelArray(m, k).Text = "0x" + frmMain.MyFixedTraceDataJ1939(m, k).ToString("X2")
                                    Else
                                        FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                    End If
                                Case 7 ' SA
                                    If (IDUseHex = True) Then
                                        FixedDataLabelArray(m, k).Text = "0x" + frmMain.MyFixedTraceDataJ1939(m, k).ToString("X2")
                                    Else
                                        FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                    End If
                                Case 8 ' DLC
                                    FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                Case 9 To 16 ' Db
                                    ' Data columns 9–16 are filled only below the DLC held in
                                    ' column 8: for DLC 3, columns 9, 10 and 11 show bytes and
                                    ' columns 12–16 stay blank. updateHexDecFormat converts only
                                    ' those first DLC columns.
                                    If (m >= 9 + frmMain.MyFixedTraceDataJ1939(8, k)) Then
                                        FixedDataLabelArray(m, k).Text = ""
                                    Else
                                        If (DataUseHex = True) Then
                                            FixedDataLabelArray(m, k).Text = "0x" + frmMain.MyFixedTraceDataJ1939(m, k).ToString("X2")
                                        Else
                                            FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                                        End If
                                    End If
                                Case 17, 18 'Time Stamp, Time Span
                                    ' Both time columns are scaled by 0.000125 and shown with four
                                    ' decimals; a raw 8000 displays as 1.0000.
                                    Dim temp As Double = frmMain.MyFixedTraceDataJ1939(m, k) * 0.000125
                                    FixedDataLabelArray(m, k).Text = temp.ToString("F4")
                                Case 19 ' Count Rec
                                    FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataJ1939(m, k))
                            End Select
                        ' The label joins the table only after its text and colour are set, so
                        ' only this call needs the UI thread.
                        addControlTablelayoutPannel_ThreadSafe(tloData, FixedDataLabelArray(m, k), m, k)
                    Next


                    ' Checked after all 20 columns, when YellowColorCurrent_FixedWin(k) holds the
                    ' colour just painted.
                    If (frmMain.YellowColorCurrent_FixedWin(k)) Then
                        index_CurrentRow_ColorYellow = k
                    End If
                Next
                ' Moving index_old one past the highest row created sends any later frame for
                ' these rows to the overwrite branch.
                index_old = index(i) + 1
            Else ' Data register exist, overwrite it
                ' Overwrite branch: row index(i) already has labels, so only their text is
                ' updated, plus their colour when it changed, all through the wrappers.
                For j = 0 To 19
                    If (frmMain.YellowColorWillBe_FixedWin(index(i))) Then
                        If (frmMain.YellowColorCurrent_FixedWin(index(i)) = False) Then
                            setLabelBgColor_threadSafe(FixedDataLabelArray(j, index(i)), Color.Yellow)
                            ' The current-colour flag is flipped only after column 19, so all 20
                            ' columns compare against the old state and each one is repainted.
                            ' Flipping it at j = 0 would leave columns 1–19 in the old colour.
                            If (j = 19) Then frmMain.YellowColorCurrent_FixedWin(index(i)) = True
                        End If
                    Else
                        If (frmMain.YellowColorCurrent_FixedWin(index(i))) Then
                            setLabelBgColor_threadSafe(FixedDataLabelArray(j, index(i)), SystemColors.Control)
                            If (j = 19) Then frmMain.YellowColorCurrent_FixedWin(index(i)) = False
                        End If
                    End If
                    Select Case j
                        Case 0 ' Tx Message
                            If (frmMain.MyFixedTraceDataJ1939(j, index(i)) = 0) Then
                                'RX message
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RX")
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TX")
                            End If
                        Case 1 ' ID
                            If (IDUseHex = True) Then
                                ' The formats match the creation branch, so every cell keeps the
                                ' form that updateHexDecFormat parses.
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataJ1939(j, index(i)).ToString("X"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                            End If
                        Case 2 ' Priority
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                        Case 3 ' Reserve
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                        Case 4 ' Page
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                        Case 5 ' PF
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataJ1939(j, index(i)).ToString("X2"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                            End If
                        Case 6 ' PS
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataJ1939(j, index(i)).ToString("X2"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                            End If
                        Case 7 ' SA
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataJ1939(j, index(i)).ToString("X2"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                            End If
                        Case 8 ' DLC
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                        Case 9 To 16 ' Db
                            If (j >= 9 + frmMain.MyFixedTraceDataJ1939(8, index(i))) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "")
                            Else
                                If (DataUseHex = True) Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataJ1939(j, index(i)).ToString("X2"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                                End If
                            End If
                        Case 17, 18 'Timestamp, Time Span
                            Dim temp As Double = frmMain.MyFixedTraceDataJ1939(j, index(i)) * 0.000125
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), temp.ToString("F4"))
                        Case 19 ' Count Rec.
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataJ1939(j, index(i))))
                    End Select
                Next
                If (frmMain.YellowColorCurrent_FixedWin(index(i))) Then
                    index_CurrentRow_ColorYellow = index(i)
                End If
            End If
        Next

        ' Layout resumes and the table is made visible after every batch; the first call reveals
        ' the table that was hidden at Load.
        tablelayoutPannelResumeLayout_ThreadSafe(tloData)
        setVisibleTablelayoutPannel_ThreadSafe(tloData, True)
        ' Only the last yellow row reached gets the Select call, because each yellow row overwrote
        ' index_CurrentRow_ColorYellow; the label in column 3 of that row is used.
        If (index_CurrentRow_ColorYellow >= 0) Then
            LabelSelect_threadSafe(FixedDataLabelArray(3, index_CurrentRow_ColorYellow))
        End If
    End Sub

    ''' <summary>
    ''' Switches the ID columns (1, 5, 6, 7) and the data-byte columns between hex and decimal by
    ''' parsing each label's current text, not the shared buffers. The last formats are kept in
    ''' Static variables that start at hex and belong to this form instance. Call it with InitStatic
    ''' True to match the flags to what is on screen without changing anything. Labels are set
    ''' directly, so it must run on the UI thread.
    ''' </summary>
    Public Sub updateHexDecFormat(ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean, Optional ByVal InitStatic As Boolean = False)
        Static PreviousIDHexFlg As Boolean = True
        Static PreviousDataHexFlg As Boolean = True
        If (InitStatic = True) Then
            PreviousIDHexFlg = IDUseHex
            PreviousDataHexFlg = DataUseHex
            Return
        End If
        ' Fixed rows are counted by index_old and rolling rows by myNextIndex.
        Dim rowsShown As Integer = If(myRolling, myNextIndex, index_old)
        Dim temp As UInt32
        ' Only a change of the ID format is handled here; the DLC and data columns are handled
        ' separately below.
        If (PreviousIDHexFlg <> IDUseHex) Then 'Hex -> Dec
            If rowsShown > 0 Then
                For i = 0 To rowsShown - 1
                    If (PreviousIDHexFlg = True) Then 'Hex -> Dec
                        ' Convert.ToUInt32 with base 16 accepts the leading 0x the labels carry.
                        ' Example: "0x1F" parses to 31 and is rewritten as "31"; switching back
                        ' turns 31 into "0x1F".
                        temp = Convert.ToUInt32(FixedDataLabelArray(1, i).Text, 16)
                    Else
                        temp = Convert.ToUInt32(FixedDataLabelArray(1, i).Text)
                    End If
                    If (IDUseHex = True) Then
                        FixedDataLabelArray(1, i).Text = "0x" + temp.ToString("X")
                    Else
                        FixedDataLabelArray(1, i).Text = Convert.ToString(temp)
                    End If
                    If (PreviousIDHexFlg = True) Then 'Hex -> Dec
                        temp = Convert.ToUInt32(FixedDataLabelArray(5, i).Text, 16)
                    Else
                        temp = Convert.ToUInt32(FixedDataLabelArray(5, i).Text)
                    End If
                    If (IDUseHex = True) Then
                        ' PF, PS and SA are padded to two hex digits, unlike the ID column.
                        FixedDataLabelArray(5, i).Text = "0x" + temp.ToString("X2")
                    Else
                        FixedDataLabelArray(5, i).Text = Convert.ToString(temp)
                    End If
                    If (PreviousIDHexFlg = True) Then 'Hex -> Dec
                        temp = Convert.ToUInt32(FixedDataLabelArray(6, i).Text, 16)
                    Else
                        temp = Convert.ToUInt32(FixedDataLabelArray(6, i).Text)
                    End If
                    If (IDUseHex = True) Then
                        FixedDataLabelArray(6, i).Text = "0x" + temp.ToString("X2")
                    Else
                        FixedDataLabelArray(6, i).Text = Convert.ToString(temp)
                    End If
                    If (PreviousIDHexFlg = True) Then 'Hex -> Dec
                        temp = Convert.ToUInt32(FixedDataLabelArray(7, i).Text, 16)
                    Else
                        temp = Convert.ToUInt32(FixedDataLabelArray(7, i).Text)
                    End If
                    If (IDUseHex = True) Then
                        FixedDataLabelArray(7, i).Text = "0x" + temp.ToString("X2")
                    Else
                        FixedDataLabelArray(7, i).Text = Convert.ToString(temp)
                    End If
                Next
            End If
        End If


        If (PreviousDataHexFlg <> DataUseHex) Then ' Hex -> Dec
            Dim k As Integer
            Dim length As Integer
            If rowsShown > 0 Then
                For i = 0 To rowsShown - 1
                    If (PreviousDataHexFlg = True) Then 'Hex -> Dec
                        ' The DLC label is always written in decimal, yet it is read in base 16
                        ' when the previous data format was hex; for DLC values 0 to 9 both bases
                        ' give the same number.
                        length = Convert.ToUInt32(FixedDataLabelArray(8, i).Text, 16)
                    Else
                        length = Convert.ToUInt32(FixedDataLabelArray(8, i).Text)
                    End If
                    If (length <> 0) Then
                        ' Only columns 9 to 8 + length hold bytes, so the blank columns beyond the
                        ' DLC are never parsed; for length 2 that means columns 9 and 10.
                        For k = 9 To 9 + length - 1
                            If (PreviousDataHexFlg = True) Then 'Hex -> Dec
                                temp = Convert.ToUInt32(FixedDataLabelArray(k, i).Text, 16)
                            Else
                                temp = Convert.ToUInt32(FixedDataLabelArray(k, i).Text)
                            End If
                            If (DataUseHex = True) Then
                                FixedDataLabelArray(k, i).Text = "0x" + temp.ToString("X2")
                            Else
                                FixedDataLabelArray(k, i).Text = Convert.ToString(temp)
                            End If
                        Next
                    End If
                Next
            End If
        End If
        ' The new formats are stored even when nothing changed or no rows exist, so the next call
        ' compares against them.
        PreviousIDHexFlg = IDUseHex
        PreviousDataHexFlg = DataUseHex
    End Sub


    ''' <summary>
    ''' Calls go through updateHexDecFormat, so both paths share the same Static format flags of
    ''' this form instance.
    ''' </summary>
    Public Sub updateHexDecFormat4Rolling(ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean, Optional ByVal InitStatic As Boolean = False)
        ' Rolling rows are written in the fixed rows' formats, so updateHexDecFormat converts them.
        updateHexDecFormat(IDUseHex, DataUseHex, InitStatic)
    End Sub
    ''' <summary>
    ''' Pausing here sets only this window's Pause. Resuming also clears frmMain.PauseDisplay and
    ''' its toolbar button; otherwise the next update would see the global pause and set Pause
    ''' again.
    ''' </summary>
    Private Sub PauseTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseTraceToolStripMenuItem.Click
        If (Pause = False) Then
            Pause = True
            PauseTraceToolStripMenuItem.Text = "Resume"
        Else
            frmMain.PauseDisplay = False
            frmMain.ToolStripPause.Checked = False
            frmMain.ToolStripPause.ToolTipText = "Pause all display"
            Pause = False
            PauseTraceToolStripMenuItem.Text = "Pause"
        End If
    End Sub

    Private Sub ClearTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearTraceToolStripMenuItem.Click
        ' ClearData stays True until the buffers have been shrunk, just before the handshake flag
        ' is released.
        ClearData = True
        If (myRolling = False) Then
            ' This is a handshake with frmMain. The code waits until the signal is non-zero,
            ' claims it by setting it to 0, empties the table and shrinks the shared buffers, then
            ' releases it with 1. DoEvents keeps the window responsive while waiting, and lets an
            ' update under way end before the table is emptied.
            While (frmMain.getSignal4fixedWin = 0) : System.Windows.Forms.Application.DoEvents() : End While
            frmMain.getSignal4fixedWin = 0
        Else
            While (frmMain.getSignal4RollingWin = 0)
                System.Windows.Forms.Application.DoEvents()
            End While
            frmMain.getSignal4RollingWin = 0
        End If
        tloData.SuspendLayout()
        ' The labels taken out of the table are disposed, so their window handles are freed.
        Dim removedLabels() As Control = tloData.Controls.Cast(Of Control)().ToArray()
        tloData.Controls.Clear()
        For Each removedLabel As Control In removedLabels
            removedLabel.Dispose()
        Next
        ' Height and row count return to 0; row styles already added stay in the collection.
        tloData.Size = New Size(852, 0)
        tloData.RowCount = 0
        tloData.ResumeLayout()
        ' Both row counters restart at 0, so the next update creates labels again from row 0 and
        ' overwrites the old FixedDataLabelArray slots as rows are rebuilt.
        index_old = 0
        myNextIndex = 0
        If (myRolling = False) Then
            frmMain.index4MyFixedTraceDataJ1939 = 0
            ' ReDim Preserve keeps the first dimension and shrinks only the row dimension, so each
            ' buffer keeps a single row.
            ReDim Preserve frmMain.MyFixedTraceDataJ1939(19, 0)
            ReDim Preserve frmMain.MyAllFixedTraceDataCANID_order(1, 0)
            ClearData = False
            frmMain.getSignal4fixedWin = 1
        Else
            ' Rolling state returns to empty, so the next update starts by creating rows again.
            NewStartLine = 0
            Full = False
            ReDim Preserve frmMain.MyRollingTraceDataJ1939(18, 0)
            ClearData = False
            System.Threading.Thread.Sleep(200)
            frmMain.getSignal4RollingWin = 1
        End If
    End Sub

    ''' <summary>
    ''' Rolling-trace update: the FrameQty new frames are read from
    ''' frmMain.MyRollingTraceDataJ1939(column, frame), columns 0–18. The table grows by one row per
    ''' frame up to 100 rows. After that, each call shifts the existing row texts up by FrameQty and
    ''' writes the new frames into the freed bottom rows. The same pause and closing checks as the
    ''' fixed update come first.
    ''' </summary>
    Public Sub updateDataDisplay4Rolling(ByVal FrameQty As UInt16, ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean)

        If (frmMain.PauseDisplay = True) Then
            Pause = True
            setContextMenuStripText_ThreadSafe(Me.ContextMenuStrip1, "Resume")
            Return
        End If
        If (frmMain.IamCloseingApp = True) Then
            Return
        End If
        If (Pause = True) Then
            Return
        End If

        tablelayoutPannelSuspendLayout_ThreadSafe(tloData)
        Dim rs As RowStyle = tloData.RowStyles(0)

' The GoTo below jumps back here when the table fills partway through a batch, with FrameQty cut
' to the frames not yet shown.
Update:
        ' Once 100 rows exist, room for FrameQty frames is freed at the bottom by copying each
        ' row's texts up by FrameQty. Example: FrameQty 30 copies rows 30–99 to rows 0–69 and sets
        ' NewStartLine to 70, so the new frames go to rows 70–99. With 100 or more frames nothing
        ' is kept, and writing starts at row 0.
        If myNextIndex = 100 Then
            If FrameQty < 100 Then
                For i = FrameQty To 99
                    For j = 0 To 18
                        ' Only the text is copied, read and written through the wrappers; the
                        ' labels stay in their cells.
                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i - FrameQty), getLabelText_ThreadSafe(FixedDataLabelArray(j, i)))
                    Next
                    NewStartLine = 100 - FrameQty
                Next
            Else
                NewStartLine = 0
            End If

            ' Full stays True until Clear, and the shift above runs on every later call because
            ' myNextIndex stays at 100.
            Full = True
        End If
        If Full = False Then
            For i As UInt16 = 0 To FrameQty - 1
                ' Growth path: each frame gets one new table row, one array slot and 19 labels, at
                ' row myNextIndex.
                setTablelayoutPannelSize_ThreadSafe(tloData, New Size(852, 20 * (myNextIndex + 1)))
                ' Rolling rows have 19 columns, 0 to 18, one fewer than fixed rows, matching the
                ' column the constructor removes.
                ReDim Preserve FixedDataLabelArray(18, myNextIndex)
                setTablelayoutPannelRowCount_ThreadSafe(tloData, getTablelayoutPannelRowCount_ThreadSafe(tloData) + 1)
                addRowStylesTablelayoutPannel_ThreadSafe(tloData, New RowStyle(rs.SizeType, rs.Height))
                For j = 0 To 18
                    FixedDataLabelArray(j, myNextIndex) = New Label
                    FixedDataLabelArray(j, myNextIndex).Size = New Size(CInt(tloData.ColumnStyles(j).Width), 20)
                    FixedDataLabelArray(j, myNextIndex).Dock = DockStyle.Left
                    FixedDataLabelArray(j, myNextIndex).TextAlign = ContentAlignment.TopLeft

                    Select Case j
                        Case 0 ' Tx Message
                            ' Field values come from frame i of the rolling buffer, while the
                            ' label goes to row myNextIndex.
                            If (frmMain.MyRollingTraceDataJ1939(j, i) = 0) Then
                                'RX message
                                FixedDataLabelArray(j, myNextIndex).Text = "RX"
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = "TX"
                            End If
                        Case 1 ' ID
                            If (IDUseHex = True) Then
                                FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X")
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                            End If
                        Case 2 ' Priority
                            FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                        Case 3 ' Reserve
                            FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                        Case 4 ' Page
                            FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                        Case 5 ' PF
                            If (IDUseHex = True) Then
                                FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2")
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                            End If
                        Case 6 ' PS
                            If (IDUseHex = True) Then
                                FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2")
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                            End If
                        Case 7 ' SA
                            If (IDUseHex = True) Then
                                FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2")
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                            End If
                        Case 8 ' DLC
                            FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                        Case 9 To 16 ' Db
                            If (j >= 9 + frmMain.MyRollingTraceDataJ1939(8, i)) Then
                                FixedDataLabelArray(j, myNextIndex).Text = ""
                            Else
                                If (DataUseHex = True) Then
                                    FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2")
                                Else
                                    FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i))
                                End If
                            End If
                        Case 17, 18  'Time Stamp, Time Span
                            Dim tempTime As Double = frmMain.MyRollingTraceDataJ1939(j, i) * 0.000125
                            FixedDataLabelArray(j, myNextIndex).Text = tempTime.ToString("F4")
                    End Select
                    ' Unlike fixed-trace labels, rolling labels size themselves to their text.
                    FixedDataLabelArray(j, myNextIndex).AutoSize = True
                    addControlTablelayoutPannel_ThreadSafe(tloData, FixedDataLabelArray(j, myNextIndex), j, myNextIndex)
                Next
                myNextIndex += 1
                ' The table has just reached 100 rows. If frames remain, they move to the front of
                ' the shared buffer, FrameQty becomes their count, and the GoTo takes the full
                ' path. Example: myNextIndex 95 and FrameQty 10 fill rows 95–99 from frames 0–4.
                ' Frames 5–9 then move to positions 0–4, FrameQty becomes 5, the rows shift up by
                ' 5, and those frames go to rows 95–99.
                If myNextIndex >= 100 Then
                    myNextIndex = 100
                    If (i < FrameQty - 1) Then
                        For k = 0 To FrameQty - 1 - i - 1
                            For m = 0 To 18
                                ' This writes into frmMain's buffer in place, so after the call
                                ' the frames of this batch are no longer at their original
                                ' positions.
                                frmMain.MyRollingTraceDataJ1939(m, k) = frmMain.MyRollingTraceDataJ1939(m, i + k + 1)
                            Next
                        Next
                        FrameQty = FrameQty - 1 - i
                        GoTo Update
                    Else
                        ' The last frame filled the table exactly, so the next call begins with
                        ' the shift.
                        Exit For
                    End If

                End If
            Next
        Else ' Full
            ' Full path: the labels already exist, so frame i is written into row i + NewStartLine
            ' through the wrappers. The formatting matches row creation, so updateHexDecFormat can
            ' convert these cells as well.
            For i As UInt16 = 0 To FrameQty - 1
                For j = 0 To 18
                    Select Case j
                        Case 0 ' Tx Message
                            If (frmMain.MyRollingTraceDataJ1939(j, i) = 0) Then
                                'RX message
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RX")
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TX")
                            End If
                        Case 1 ' ID
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                            End If
                        Case 2 ' Priority
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                        Case 3  'Reserve
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                        Case 4 ' Page
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                        Case 5 ' PF
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                            End If
                        Case 6 ' PS
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                            End If
                        Case 7 ' SA
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                            End If
                        Case 8 ' DLC
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                        Case 9 To 16 ' Db
                            If (j >= 9 + frmMain.MyRollingTraceDataJ1939(8, i)) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "")
                            Else
                                If (DataUseHex = True) Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataJ1939(j, i).ToString("X2"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataJ1939(j, i)))
                                End If
                            End If
                        Case 17, 18 'Time Stamp, Time Span
                            Dim tempTime As Double = frmMain.MyRollingTraceDataJ1939(j, i) * 0.000125
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), tempTime.ToString("F4"))
                    End Select
                Next
            Next
        End If

        ' As in the fixed update, layout resumes and the table is shown after each batch.
        tablelayoutPannelResumeLayout_ThreadSafe(tloData)
        setVisibleTablelayoutPannel_ThreadSafe(tloData, True)
    End Sub

    ''' <summary>
    ''' The parameterless form is in fixed mode, because myRolling keeps its default of False.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Fixed Trace with J1939"
    End Sub

    ''' <summary>
    ''' myRolling is set during construction, before the form is shown, so Load already sees the
    ''' mode.
    ''' </summary>
    Sub New(ByVal Rolling As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If (Rolling) Then
            Me.Text = "Rolling Trace with J1939"
            ' The rolling table drops its last column, leaving the 19 columns (0–18) that the
            ' rolling update fills.
            tloData.ColumnCount = tloData.ColumnCount - 1
        Else
            Me.Text = "Fixed Trace with J1939"
        End If
        myRolling = Rolling
    End Sub
End Class
