' Validates one row of a CAN transmit table: the identifier text box and up to eight data byte
' boxes, all picked by the row index into the form's control arrays. Each field that fails is
' painted yellow and each field that passes is reset to the window colour, so the user can see
' which entries are wrong. One flag chooses hex or decimal parsing for the identifier and another
' does the same for the data bytes. A trailing x or X on the identifier selects the 29-bit range
' instead of the 11-bit range. The function returns True only when no check failed, and a
' malformed identifier returns False before any data byte is looked at.
Option Strict On
Option Explicit On

Partial Public Class frmTransmitPeriodNoProtocol
    Inherits Form

    ' *---------------------------------------------------------------------------*
    ' *                         PRIVATE VARIABLES DEFINITION                      *
    ' *---------------------------------------------------------------------------*

    Private Function verifyRowHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean, ByVal row As Integer) As Boolean
        ' Gathers the failures that let the checks go on, such as an empty identifier or an empty
        ' required byte. Parse and range failures on the identifier return at once instead.
        Dim error_ As Boolean 'm-error-default: false value

        error_ = False

        ' Hex identifier branch, where the text is read as base 16. Example: 1A3 gives 419 and
        ' passes the standard check, while 800 gives 2048 and fails.
        If CANIDUseHexParameter = True Then
            Dim CANIDString, validateString As String
            Dim ID As UInt32

            ' VB Trim removes leading and trailing spaces, so a field holding only spaces counts
            ' as empty.
            validateString = Trim(txtCANID(row).Text)
            ' An empty identifier is flagged but does not return, so the data bytes below are
            ' still checked and coloured in the same pass.
            If validateString.Length = 0 Then 'm-mandatory: check length
                txtCANID(row).BackColor = Color.Yellow
                error_ = True
            Else
                ' A trailing x or X marks an extended identifier. The suffix is cut off and the
                ' rest must fit in 29 bits; without the suffix the whole value must fit in 11
                ' bits.
                If (validateString(validateString.Length - 1) = "x"c) OrElse (validateString(validateString.Length - 1) = "X"c) Then

                    ' take string to convert into an unsigned int
                    CANIDString = validateString.Substring(0, validateString.Length - 1)

                    ' check if string is not empty, i.e. only X character
                    If CANIDString.Length = 0 Then
                        txtCANID(row).BackColor = Color.Yellow
                        ' Returns at once without setting error_, so no data byte of this row is
                        ' checked or recoloured on this call.
                        Return False
                    End If

                    Try
                        ' Convert.ToUInt32 with base 16 throws on characters that are not hex
                        ' digits and on values too wide for 32 bits. The Catch below turns either
                        ' case into a yellow field and a False result.
                        ID = Convert.ToUInt32(CANIDString, 16)

                        ' &H1FFFFFFF is the largest 29-bit value, 536870911. Example: 1FFFFFFFx
                        ' passes, but 20000000x parses to 536870912 and fails.
                        If ID > &H1FFFFFFF Then
                            txtCANID(row).BackColor = Color.Yellow
                            error_ = True
                            Return False
                        End If

                    Catch ex As Exception
                        ' Example: G5x is cut to G5, which is not hex, so this Catch colours the
                        ' field and returns.
                        txtCANID(row).BackColor = Color.Yellow
                        error_ = True
                        Return False
                    End Try

                    ' Reached only when the value parsed and fit in range, so a yellow mark left
                    ' by an earlier call is cleared here.
                    txtCANID(row).BackColor = SystemColors.Window
                Else
                    Try
                        ' Without a suffix, the whole trimmed text is parsed as base 16 for an
                        ' 11-bit identifier.
                        ID = Convert.ToUInt32(validateString, 16)

                        ' &H7FF is 2047, the largest 11-bit value. Example: 7FF passes, and 800 is
                        ' 2048 and fails.
                        If ID > &H7FF Then
                            txtCANID(row).BackColor = Color.Yellow
                            error_ = True
                            Return False
                        End If

                    Catch ex As Exception
                        txtCANID(row).BackColor = Color.Yellow
                        error_ = True
                        Return False
                    End Try

                    txtCANID(row).BackColor = SystemColors.Window
                End If
            End If
        Else
            ' Decimal identifier branch. It has the same structure and limits as the hex branch,
            ' but it parses in base 10, so any hex letter makes the parse throw.
            Dim CANIDString, validateString As String
            Dim ID As UInt32

            validateString = Trim(txtCANID(row).Text)
            If validateString.Length = 0 Then 'm-mandatory: check length
                txtCANID(row).BackColor = Color.Yellow
                error_ = True
            Else
                If (validateString(validateString.Length - 1) = "x"c) OrElse (validateString(validateString.Length - 1) = "X"c) Then

                    ' take string to convert into an unsigned int
                    CANIDString = validateString.Substring(0, validateString.Length - 1)

                    ' check if string is not empty, i.e. only X character
                    If CANIDString.Length = 0 Then
                        txtCANID(row).BackColor = Color.Yellow
                        Return False
                    End If

                    Try
                        ' With the suffix, the rest of the text is still read as decimal. Example:
                        ' 2048x gives 2048, which is below 536870911, so it passes as extended
                        ' even though 2048 without the x would fail.
                        ID = Convert.ToUInt32(CANIDString)

                        If ID > &H1FFFFFFF Then
                            txtCANID(row).BackColor = Color.Yellow
                            error_ = True
                            Return False
                        End If

                    Catch ex As Exception
                        txtCANID(row).BackColor = Color.Yellow
                        error_ = True
                        Return False
                    End Try

                    txtCANID(row).BackColor = SystemColors.Window
                Else
                    Try
                        ' Parsing without a base throws OverflowException for a negative number
                        ' such as -1, and the Catch below reports that as a bad identifier.
                        ID = Convert.ToUInt32(validateString)

                        ' Example: 2047 passes and 2048 fails, which is the same limit as in the
                        ' hex branch.
                        If ID > &H7FF Then
                            txtCANID(row).BackColor = Color.Yellow
                            error_ = True
                            Return False
                        End If

                    Catch ex As Exception
                        txtCANID(row).BackColor = Color.Yellow
                        error_ = True
                        Return False
                    End Try

                    txtCANID(row).BackColor = SystemColors.Window
                End If
            End If
        End If

        ' The data bytes follow the same pattern in hex and decimal. A hidden or disabled byte is
        ' passed over with a GoTo to the next byte's label; a bad byte ends the row.
        If DataUseHexParameter = True Then
            ' validateString and DataValue are reused for each of the eight byte fields in turn.
            Dim validateString As String
            Dim DataValue As UInt32

            ' The loop runs over all eight indexes, but only the pass where i equals row does any
            ' work. Continue For from that pass moves on to an index that is not row, so the rest
            ' of the row's bytes are skipped. A row outside 0 to 7 gets no byte checks at all.
            For i As Integer = 0 To 7

                ' Every txtDataN and cmbDLC lookup below uses i, which equals row inside this
                ' block.
                If i = row Then

                    ' validation data 1 - [combo box selection or data1 textBox]
                    If txtData1(i).Visible = False Then GoTo HexData2
                    ' A data field that is hidden or disabled is passed over and keeps its current
                    ' colour. The checks go on with the next byte.
                    If txtData1(i).Enabled = False Then GoTo HexData2
                    validateString = Trim(txtData1(i).Text)
                    ' An empty byte field is flagged only when the DLC selection needs it.
                    If validateString.Length = 0 Then
                        ' Byte n is required when the cmbDLC selected index is at least n minus 1,
                        ' so byte 1 is required for any selection. Example: with index 2, empty
                        ' bytes 1 to 3 are flagged and empty bytes 4 to 8 are allowed. With no
                        ' selection, at index -1, no empty byte is flagged.
                        If cmbDLC(i).SelectedIndex >= 0 Then
                            txtData1(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            ' Base 16 parse of one byte. Example: FF gives 255 and passes, while
                            ' 100 gives 256 and fails the range check.
                            DataValue = Convert.ToUInt32(validateString, 16)

                            ' &HFF is 255, the largest value a single byte can hold.
                            If DataValue > &HFF Then
                                txtData1(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            ' A parse failure stops the row, unlike an empty required byte, which
                            ' is flagged while the checks go on. Later bytes keep whatever colour
                            ' they had before this call.
                            txtData1(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        ' Byte 1 is cleared only after it parses within range.
                        txtData1(i).BackColor = SystemColors.Window
                    End If
' Byte 2 is reached after byte 1 passed, was empty, or was hidden or disabled. A failed byte 1
' never gets here.
HexData2:

                    ' validation data 2 - [combo box selection or data2 textBox]
                    If txtData2(i).Visible = False Then GoTo HexData3
                    ' The Visible and Enabled tests come before the text is read. A byte slot
                    ' switched off by the form is passed over without any error.
                    If txtData2(i).Enabled = False Then GoTo HexData3
                    validateString = Trim(txtData2(i).Text)
                    If validateString.Length = 0 Then
                        ' Threshold 1 means byte 2 is required once the selected index is 1 or
                        ' more.
                        If cmbDLC(i).SelectedIndex >= 1 Then
                            txtData2(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString, 16)

                            If DataValue > &HFF Then
                                txtData2(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData2(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        ' Cleared only after a successful parse, so a field that is empty and not
                        ' required keeps its old colour, which may still be yellow from an earlier
                        ' call.
                        txtData2(i).BackColor = SystemColors.Window
                    End If
' Same order of checks as byte 2, with the DLC threshold raised by one for each later byte.
HexData3:

                    ' validation data 3 - [combo box selection or data3 textBox]
                    If txtData3(i).Visible = False Then GoTo HexData4
                    If txtData3(i).Enabled = False Then GoTo HexData4
                    validateString = Trim(txtData3(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 2 Then
                            txtData3(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString, 16)

                            If DataValue > &HFF Then
                                txtData3(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData3(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData3(i).BackColor = SystemColors.Window
                    End If
HexData4:

                    ' validation data 4 - [combo box selection or data4 textBox]
                    If txtData4(i).Visible = False Then GoTo HexData5
                    If txtData4(i).Enabled = False Then GoTo HexData5
                    validateString = Trim(txtData4(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 3 Then
                            txtData4(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString, 16)

                            If DataValue > &HFF Then
                                txtData4(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData4(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData4(i).BackColor = SystemColors.Window
                    End If
HexData5:

                    ' validation data 5 - [combo box selection or data5 textBox]
                    If txtData5(i).Visible = False Then GoTo HexData6
                    If txtData5(i).Enabled = False Then GoTo HexData6
                    validateString = Trim(txtData5(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 4 Then
                            txtData5(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString, 16)

                            If DataValue > &HFF Then
                                txtData5(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData5(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData5(i).BackColor = SystemColors.Window
                    End If
HexData6:

                    ' validation data 6 - [combo box selection or data6 textBox]
                    If txtData6(i).Visible = False Then GoTo HexData7
                    If txtData6(i).Enabled = False Then GoTo HexData7
                    validateString = Trim(txtData6(i).Text)
                    If validateString.Length = 0 Then
                        ' Example: with index 4, an empty byte 6 is allowed here, while an empty
                        ' byte 5 above was flagged.
                        If cmbDLC(i).SelectedIndex >= 5 Then
                            txtData6(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString, 16)

                            If DataValue > &HFF Then
                                txtData6(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData6(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData6(i).BackColor = SystemColors.Window
                    End If
HexData7:

                    ' validation data 7 - [combo box selection or data7 textBox]
                    If txtData7(i).Visible = False Then GoTo HexData8
                    If txtData7(i).Enabled = False Then GoTo HexData8
                    validateString = Trim(txtData7(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 6 Then
                            txtData7(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString, 16)

                            If DataValue > &HFF Then
                                txtData7(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData7(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData7(i).BackColor = SystemColors.Window
                    End If
HexData8:

                    ' validation data 8 - [combo box selection or data8 textBox]
                    If txtData8(i).Visible = False Then Exit For
                    If txtData8(i).Enabled = False Then Exit For
                    validateString = Trim(txtData8(i).Text)
                    If validateString.Length = 0 Then
                        ' Index 7 is the only threshold that makes byte 8 required.
                        If cmbDLC(i).SelectedIndex >= 7 Then
                            txtData8(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString, 16)

                            If DataValue > &HFF Then
                                txtData8(i).BackColor = Color.Yellow
                                error_ = True
                                ' Continue For here and Exit For above have the same effect,
                                ' because byte 8 is the last check of the row.
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData8(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData8(i).BackColor = SystemColors.Window
                    End If
                End If
            Next
        Else
            ' Decimal data branch. It keeps the same order, labels and DLC thresholds, but each
            ' byte is parsed in base 10.
            Dim validateString As String
            Dim DataValue As UInt32

            For i As Integer = 0 To 7

                If i = row Then

                    ' validation data 1 - [combo box selection or data1 textBox]
                    If txtData1(i).Visible = False Then GoTo DecimalData2
                    If txtData1(i).Enabled = False Then GoTo DecimalData2
                    validateString = Trim(txtData1(i).Text)
                    If validateString.Length = 0 Then
                        ' As in the hex branch, any selected index makes byte 1 required.
                        If cmbDLC(i).SelectedIndex >= 0 Then
                            txtData1(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            ' Example: 255 passes, 256 fails the range check, and FF throws and is
                            ' caught, which marks the field.
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData1(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData1(i).BackColor = Color.Yellow
                            error_ = True
                            ' As in the hex branch, a rejected byte ends the row, so each call
                            ' shows at most one parse or range failure among the bytes.
                            Continue For
                        End Try

                        txtData1(i).BackColor = SystemColors.Window
                    End If
DecimalData2:

                    ' validation data 2 - [combo box selection or data2 textBox]
                    If txtData2(i).Visible = False Then GoTo DecimalData3
                    If txtData2(i).Enabled = False Then GoTo DecimalData3
                    validateString = Trim(txtData2(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 1 Then
                            txtData2(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData2(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData2(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData2(i).BackColor = SystemColors.Window
                    End If
' Byte 3 follows whatever happened to byte 2, unless byte 2 failed to parse or was out of range.
DecimalData3:

                    ' validation data 3 - [combo box selection or data3 textBox]
                    If txtData3(i).Visible = False Then GoTo DecimalData4
                    If txtData3(i).Enabled = False Then GoTo DecimalData4
                    validateString = Trim(txtData3(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 2 Then
                            txtData3(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData3(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData3(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData3(i).BackColor = SystemColors.Window
                    End If
DecimalData4:

                    ' validation data 4 - [combo box selection or data4 textBox]
                    If txtData4(i).Visible = False Then GoTo DecimalData5
                    If txtData4(i).Enabled = False Then GoTo DecimalData5
                    validateString = Trim(txtData4(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 3 Then
                            txtData4(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData4(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData4(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData4(i).BackColor = SystemColors.Window
                    End If
' Byte 5 is required at selected index 4 or above.
DecimalData5:

                    ' validation data 5 - [combo box selection or data5 textBox]
                    If txtData5(i).Visible = False Then GoTo DecimalData6
                    If txtData5(i).Enabled = False Then GoTo DecimalData6
                    validateString = Trim(txtData5(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 4 Then
                            txtData5(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData5(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData5(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData5(i).BackColor = SystemColors.Window
                    End If
DecimalData6:

                    ' validation data 6 - [combo box selection or data6 textBox]
                    If txtData6(i).Visible = False Then GoTo DecimalData7
                    If txtData6(i).Enabled = False Then GoTo DecimalData7
                    validateString = Trim(txtData6(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 5 Then
                            txtData6(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData6(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData6(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData6(i).BackColor = SystemColors.Window
                    End If
DecimalData7:

                    ' validation data 7 - [combo box selection or data7 textBox]
                    If txtData7(i).Visible = False Then GoTo DecimalData8
                    If txtData7(i).Enabled = False Then GoTo DecimalData8
                    validateString = Trim(txtData7(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 6 Then
                            txtData7(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData7(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData7(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData7(i).BackColor = SystemColors.Window
                    End If
DecimalData8:

                    ' validation data 8 - [combo box selection or data8 textBox]
                    If txtData8(i).Visible = False Then Exit For
                    If txtData8(i).Enabled = False Then Exit For
                    validateString = Trim(txtData8(i).Text)
                    If validateString.Length = 0 Then
                        If cmbDLC(i).SelectedIndex >= 7 Then
                            txtData8(i).BackColor = Color.Yellow
                            error_ = True
                        End If
                    Else

                        Try
                            ' Decimal parse of byte 8. A value such as 300 fails the range check,
                            ' and a leading minus throws OverflowException, which the Catch below
                            ' catches.
                            DataValue = Convert.ToUInt32(validateString)

                            If DataValue > &HFF Then
                                txtData8(i).BackColor = Color.Yellow
                                error_ = True
                                Continue For
                            End If

                        Catch ex As Exception
                            txtData8(i).BackColor = Color.Yellow
                            error_ = True
                            Continue For
                        End Try

                        txtData8(i).BackColor = SystemColors.Window
                    End If
                End If
            Next
        End If

        ' True means every identifier and byte check passed. Any field painted yellow in this call
        ' makes the result False, either through error_ here or through an earlier Return False.
        Return (Not error_)
    End Function

End Class
