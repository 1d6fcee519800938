Partial Public Class frmTransmitPeriodCANOpen
    Inherits frmTransmitPeriodProtocol

    ''' <summary>
    ''' The node ID must be 0 to 127, and not 0 for a type that has one. A bad node ID turns yellow
    ''' and is reported with frmTransmitOnceCANOpen's messages.
    ''' </summary>
    Private Function checkNodeID(ByVal row As Integer) As Boolean
        Dim node As UInt32
        Dim type As Integer = cmbObjType(row).SelectedIndex
        Dim message As String = ""
        If Not hasNodeID(type) Then Return True
        If Not TryNumber(txtNodeID(row).Text, IDUseHex, 127, node) Then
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
        If Mark(txtNodeID(row), message = "") Then Return True
        MsgBox(message, MsgBoxStyle.Critical, "Node ID input error")
        Return False
    End Function

    ''' <summary>The node ID is checked, with its own message, before the rest of the row.</summary>
    Protected Overrides Function CheckRow(ByVal row As Integer) As Boolean
        Return checkNodeID(row) AndAlso MyBase.CheckRow(row)
    End Function

    ''' <summary>The COB-ID must be 11 bits, and 0 for NMT only; a bad one turns yellow.</summary>
    Protected Overrides Function IdentifierValid(ByVal row As Integer) As Boolean
        Dim value As UInt32
        Return Mark(txtCOBID(row), TryNumber(txtCOBID(row).Text, IDUseHex, 2047, value) AndAlso (value <> 0 OrElse cmbObjType(row).SelectedIndex = 0))
    End Function

    Protected Overrides Function RowInUse(ByVal row As Integer) As Boolean
        Return Trim(txtPeriod(row).Text) <> ""
    End Function

    Protected Overrides Function RowID(ByVal row As Integer) As UInt32
        Return ToNumber(txtCOBID(row).Text, IDUseHex)
    End Function

    Protected Overrides Function IdentifierBox(ByVal row As Integer) As TextBox
        Return txtCOBID(row)
    End Function

    ''' <summary>
    ''' Fills the CANopen trace's tables of TPDOx, RPDOx and SYNC COB-IDs from the rows in use, in
    ''' the format of frmTransmitOnceCANOpen's: COB-ID in bits 0-15, node ID in bits 16-23 and one
    ''' spare last slot.
    ''' </summary>
    Protected Overrides Sub RowsConfigured(ByVal used As List(Of Integer))
        Dim TPDOx As New List(Of UInt32), RPDOx As New List(Of UInt32), SYNC As New List(Of UInt32)
        Dim cobid, node As UInt32
        For Each row As Integer In used
            TryNumber(txtCOBID(row).Text, IDUseHex, 2047, cobid)
            TryNumber(txtNodeID(row).Text, IDUseHex, 127, node)
            Select Case cmbObjType(row).SelectedIndex
                Case 7
                    TPDOx.Add(cobid + (node << 16))
                Case 12
                    RPDOx.Add(cobid + (node << 16))
                Case 15
                    SYNC.Add(cobid + (node << 16))
            End Select
        Next
        TPDOx.Add(0)
        RPDOx.Add(0)
        SYNC.Add(0)
        frmMain.CANOpenTPDOx_FromPeriods = TPDOx.ToArray()
        frmMain.CANOpenRPDOx_FromPeriods = RPDOx.ToArray()
        frmMain.CANOpenSYNC = SYNC.ToArray()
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
                valid = Reformat(txtNodeID(row), CANIDUseHexParameter, 255, "X2") And valid
                valid = Reformat(txtCOBID(row), CANIDUseHexParameter, 2047, "X") And valid
            End If
            If DataUseHex <> DataUseHexParameter Then
                For k As Integer = 0 To 7
                    If txtData(row, k).Enabled Then valid = Reformat(txtData(row, k), DataUseHexParameter, 255, "X2") And valid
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
End Class
