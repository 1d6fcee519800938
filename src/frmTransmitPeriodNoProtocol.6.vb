' Switches the display base of the form's eight CAN ID boxes and its eight rows of eight data-byte
' boxes between decimal and hexadecimal, rewriting each box's text in place. The form's IDUseHex
' and DataUseHex fields record the base the boxes show now. setHEXDecimal compares those fields
' with the requested flags and converts only the group whose flag changes. It then stores the new
' flags. Each nonempty box it handles is parsed in the old base, range-checked and rewritten in
' the new one, or painted yellow and left as it was. After both groups, one message box reports
' whether any box failed.
Option Strict Off
Option Explicit On
Imports CANCtrl

Partial Public Class frmTransmitPeriodNoProtocol
    Inherits System.Windows.Forms.Form

#Region "Commom array of Text for transmitting CAN Frames"
	
    ''' <summary>
    ''' Callers pass the bases they want next, with True meaning hexadecimal. The ID group and the
    ''' data group are handled independently, so one can flip while the other stays. Calling it with
    ''' the flags already in effect converts nothing and shows no message.
    ''' </summary>
    Public Sub setHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean)
        ' Set by any box, in either group, that fails to parse or is out of range. It only decides
        ' whether the message appears at the end; it does not stop later boxes from converting or
        ' the flags from being updated.
        Dim err_found As Boolean = False
        ' The ID pass is skipped when the ID base is unchanged, so text is never converted twice.
        ' Without this guard, a second decimal-to-hex pass would parse "0xA" as decimal, throw,
        ' and turn the box yellow.
        If IDUseHex <> CANIDUseHexParameter Then
            ' Decimal-to-hexadecimal branch: the ID boxes are taken to hold decimal text right
            ' now.
            If CANIDUseHexParameter = True Then
                ' One ID box per row. Unlike the data boxes below, ID boxes are converted whether
                ' or not they are visible or enabled.
                For j As Integer = 0 To 7
                    Dim s As String
                    ' Trimming first matters because the marker check below looks at the last
                    ' character, and trailing spaces would hide a trailing x.
                    s = Trim(txtCANID(j).Text)

                    ' An empty ID box stays empty and is not flagged.
                    If s.Length <> 0 Then

                        '----------------------------------------
                        Dim val_Parameter As UInt32
                        ' A trailing x or X allows the full 29-bit range, up to &H1FFFFFFF.
                        ' Without it the limit is the 11-bit &H7FF. The marker is stripped before
                        ' parsing and appended again after, so it survives the conversion in both
                        ' directions.
                        If s(s.Length - 1) = "x" Or s(s.Length - 1) = "X" Then
                            ' A box holding only the marker has no digits to parse. It is left
                            ' unchanged and is not flagged yellow.
                            If s.Substring(0, s.Length - 1).Length <> 0 Then
                                Try
                                    ' Parses the digits before the marker as decimal. Non-numeric
                                    ' text, or a value outside the UInt32 range such as "-1",
                                    ' throws and lands in the Catch.
                                    val_Parameter = Convert.ToUInt32(s.Substring(0, s.Length - 1))
                                    'MOst lean to the range of the smallest Integer
                                    If val_Parameter > &H1FFFFFFF Then
                                        'Error Handling Code
                                        txtCANID(j).BackColor = Color.Yellow
                                        err_found = True
                                        ' Every GoTo in this loop jumps to the label just before
                                        ' Next. A failed box therefore keeps its original text,
                                        ' with only its colour changed, and the loop moves on to
                                        ' the next row.
                                        GoTo EndParameterDetection
                                    End If
                                Catch excpt As Exception
                                    'Error Handling Code
                                    txtCANID(j).BackColor = Color.Yellow
                                    ' The Catch handles format and overflow errors from Convert in
                                    ' the same way: it marks the box and skips to the next row.
                                    err_found = True
                                    GoTo EndParameterDetection
                                End Try
                                ' Resets the background, clearing any yellow left from an earlier
                                ' failed attempt on this box.
                                txtCANID(j).BackColor = SystemColors.Window
                                ' Worked example: "2048x" parses to 2048 and becomes "0x800x". Hex
                                ' digits are uppercase and not padded.
                                txtCANID(j).Text = "0x" + val_Parameter.ToString("X") + "x"
                            End If


                        Else

                            ' Standard-ID path: decimal text with no marker, held to the 11-bit
                            ' limit.
                            Try
                                val_Parameter = Convert.ToUInt32(s)
                                'MOst lean to the range of the smallest Integer
                                If val_Parameter > &H7FF Then
                                    'Error Handling Code
                                    txtCANID(j).BackColor = Color.Yellow
                                    err_found = True
                                    GoTo EndParameterDetection
                                End If
                            Catch excpt As Exception
                                'Error Handling Code
                                txtCANID(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndParameterDetection
                            End Try
                            txtCANID(j).BackColor = SystemColors.Window
                            ' Example: "2047" becomes "0x7FF", while "2048" fails the &H7FF check
                            ' above and turns yellow.
                            txtCANID(j).Text = "0x" + val_Parameter.ToString("X")

                        End If
                    End If
' Shared jump target for every failure in this loop. Because it sits just before Next, the jump
' works like Continue For.
EndParameterDetection:
                Next

            Else

                ' Hexadecimal-to-decimal branch: the ID boxes are taken to hold hex text, normally
                ' in the "0x" form written by the branch above.
                For j As Integer = 0 To 7
                    Dim s As String
                    s = Trim(txtCANID(j).Text)

                    If s.Length <> 0 Then

                        '----------------------------------------
                        Dim val_Parameter As UInt32
                        ' The same trailing marker is recognised here, with the same 29-bit and
                        ' 11-bit limits as the decimal-to-hex branch.
                        If s(s.Length - 1) = "x" Or s(s.Length - 1) = "X" Then
                            If s.Substring(0, s.Length - 1).Length <> 0 Then
                                Try
                                    ' Convert.ToUInt32 with base 16 accepts an optional "0x" or
                                    ' "0X" prefix, so text written by the other branch parses
                                    ' directly, and so does bare hex without the prefix.
                                    val_Parameter = Convert.ToUInt32(s.Substring(0, s.Length - 1), 16)
                                    'MOst lean to the range of the smallest Integer
                                    If val_Parameter > &H1FFFFFFF Then
                                        'Error Handling Code
                                        txtCANID(j).BackColor = Color.Yellow
                                        err_found = True
                                        GoTo EndParameterDetection2
                                    End If
                                Catch excpt As Exception
                                    'Error Handling Code
                                    txtCANID(j).BackColor = Color.Yellow
                                    err_found = True
                                    GoTo EndParameterDetection2
                                End Try
                                txtCANID(j).BackColor = SystemColors.Window
                                ' Worked example: "0x1A3x" loses its marker, "0x1A3" parses to
                                ' 419, and the box becomes "419x".
                                txtCANID(j).Text = Convert.ToString(val_Parameter) + "x"
                            End If

                        Else

                            Try
                                ' Hex without a marker, with or without the prefix. For example,
                                ' "800" parses to 2048, fails the 11-bit check and turns yellow.
                                val_Parameter = Convert.ToUInt32(s, 16)
                                'MOst lean to the range of the smallest Integer
                                If val_Parameter > &H7FF Then
                                    'Error Handling Code
                                    txtCANID(j).BackColor = Color.Yellow
                                    err_found = True
                                    GoTo EndParameterDetection2
                                End If
                            Catch excpt As Exception
                                'Error Handling Code
                                txtCANID(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndParameterDetection2
                            End Try
                            txtCANID(j).BackColor = SystemColors.Window
                            ' Example: "0x7FF" becomes "2047"; decimal output carries no prefix.
                            txtCANID(j).Text = Convert.ToString(val_Parameter)

                        End If
                    End If
' This label has its own name because VB labels must be unique across the whole method, including
' both loops.
EndParameterDetection2:
                Next
            End If
        End If


        'following data part
        If DataUseHex <> DataUseHexParameter Then

            ' Reached only when the requested data base differs from DataUseHex. True here means
            ' the byte boxes hold decimal text now and are rewritten as hex.
            If DataUseHexParameter = True Then

                ' j selects a row. txtData1 to txtData8 hold bytes 0 to 7 of that row, and each
                ' byte goes through the same block, repeated eight times.
                For j As Integer = 0 To 7


                    ' Hidden or disabled byte boxes are not converted and keep whatever they hold.
                    ' The bytes after them are still converted.


                    'Data(0)
                    Dim s As String
                    ' Reused by all eight byte blocks of the row. Each block assigns it before any
                    ' read, and a throw skips the read, so no value carries from one byte to the
                    ' next.
                    Dim val_Parameter As UInt32

                    ' Only the trimmed copy is tested. On failure the box keeps its original
                    ' untrimmed text.
                    s = Trim(txtData1(j).Text)

                    ' An empty box is passed over too. A failed byte keeps its text and turns
                    ' yellow, and the bytes after it are still converted.
                    If s.Length <> 0 AndAlso txtData1(j).Visible AndAlso txtData1(j).Enabled Then
                        Try
                            ' Each byte accepts decimal 0 to 255. "256" parses but fails the &HFF
                            ' check below, while "-1" or "abc" throws.
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData1(j).BackColor = Color.Yellow
                                err_found = True
                                ' Each byte has its own label right after its block. A failure
                                ' skips only that byte's rewrite, and the next byte in the same
                                ' row is still checked.
                                GoTo EndOfD1_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData1(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD1_Record
                        End Try
                        txtData1(j).BackColor = SystemColors.Window
                        ' X2 pads to two digits: "10" becomes "0x0A", and "255" becomes "0xFF".
                        txtData1(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If
EndOfD1_Record:


                    'Data(1)

                    s = Trim(txtData2(j).Text)

                    ' Same rules as byte 0: nonempty, visible, enabled, and decimal 0 to 255.
                    If s.Length <> 0 AndAlso txtData2(j).Visible AndAlso txtData2(j).Enabled Then
                        Try
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData2(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD2_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData2(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD2_Record
                        End Try
                        txtData2(j).BackColor = SystemColors.Window
                        txtData2(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If
EndOfD2_Record:



                    'Data(2)

                    s = Trim(txtData3(j).Text)
                    If s.Length <> 0 AndAlso txtData3(j).Visible AndAlso txtData3(j).Enabled Then
                        Try
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData3(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD3_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData3(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD3_Record
                        End Try
                        txtData3(j).BackColor = SystemColors.Window
                        ' As with every byte, the box is rewritten only after both the parse and
                        ' the range check succeed, so a yellow box never holds half-converted
                        ' text.
                        txtData3(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If
EndOfD3_Record:




                    'Data(3)

                    s = Trim(txtData4(j).Text)
                    If s.Length <> 0 AndAlso txtData4(j).Visible AndAlso txtData4(j).Enabled Then
                        Try
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData4(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD4_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData4(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD4_Record
                        End Try
                        txtData4(j).BackColor = SystemColors.Window
                        txtData4(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If
EndOfD4_Record:


                    'Data(4)

                    s = Trim(txtData5(j).Text)
                    If s.Length <> 0 AndAlso txtData5(j).Visible AndAlso txtData5(j).Enabled Then
                        Try
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData5(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD5_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData5(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD5_Record
                        End Try
                        txtData5(j).BackColor = SystemColors.Window
                        ' Hex output always carries the "0x" prefix, which the base-16 parse in
                        ' the hex-to-decimal pass accepts.
                        txtData5(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If
EndOfD5_Record:


                    'Data(5)

                    s = Trim(txtData6(j).Text)
                    If s.Length <> 0 AndAlso txtData6(j).Visible AndAlso txtData6(j).Enabled Then
                        Try
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData6(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD6_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData6(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD6_Record
                        End Try
                        txtData6(j).BackColor = SystemColors.Window
                        txtData6(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If
EndOfD6_Record:

                    'Data(6)
                    s = Trim(txtData7(j).Text)
                    If s.Length <> 0 AndAlso txtData7(j).Visible AndAlso txtData7(j).Enabled Then
                        Try
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData7(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD7_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData7(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD7_Record
                        End Try
                        txtData7(j).BackColor = SystemColors.Window
                        txtData7(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If
EndOfD7_Record:

                    'Data(7)
                    s = Trim(txtData8(j).Text)
                    If s.Length <> 0 AndAlso txtData8(j).Visible AndAlso txtData8(j).Enabled Then
                        Try
                            val_Parameter = Convert.ToUInt32(s)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData8(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndParameterDetection_Record
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData8(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndParameterDetection_Record
                        End Try
                        txtData8(j).BackColor = SystemColors.Window
                        txtData8(j).Text = "0x" + val_Parameter.ToString("X2")
                    End If

' A failure in the last byte jumps here, and the next row starts.
EndParameterDetection_Record:
                Next

            Else

                ' Hex-to-decimal data branch: runs when DataUseHex was True and the caller now
                ' asks for decimal.
                For j As Integer = 0 To 7

                    ' These checks mirror the hex pass, so hidden or disabled bytes are left out
                    ' in both directions.
                    'Data(0)
                    Dim s As String
                    Dim val_Parameter As UInt32

                    s = Trim(txtData1(j).Text)

                    If s.Length <> 0 AndAlso txtData1(j).Visible AndAlso txtData1(j).Enabled Then
                        Try
                            ' The base-16 parse gives 10 for "0x0A", "0A" or "a" alike. "100"
                            ' parses to 256 and fails the &HFF check.
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData1(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD1_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData1(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD1_Record2
                        End Try
                        txtData1(j).BackColor = SystemColors.Window
                        ' Decimal output is not padded: "0x0A" becomes "10", and "0xFF" becomes
                        ' "255".
                        txtData1(j).Text = Convert.ToString(val_Parameter)
                    End If
EndOfD1_Record2:


                    'Data(1)
                    s = Trim(txtData2(j).Text)
                    If s.Length <> 0 AndAlso txtData2(j).Visible AndAlso txtData2(j).Enabled Then

                        Try
                            ' Same parse and limits as byte 0. A failure here jumps only past this
                            ' byte's rewrite.
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData2(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD2_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData2(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD2_Record2
                        End Try
                        txtData2(j).BackColor = SystemColors.Window
                        txtData2(j).Text = Convert.ToString(val_Parameter)
                    End If
EndOfD2_Record2:


                    'Data(2)
                    s = Trim(txtData3(j).Text)
                    If s.Length <> 0 AndAlso txtData3(j).Visible AndAlso txtData3(j).Enabled Then

                        Try
                            ' Hex text such as "0xG1" contains a non-hex digit and throws, so the
                            ' box turns yellow and keeps its text.
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData3(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD3_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData3(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD3_Record2
                        End Try
                        txtData3(j).BackColor = SystemColors.Window
                        txtData3(j).Text = Convert.ToString(val_Parameter)
                    End If
EndOfD3_Record2:


                    'Data(3)
                    s = Trim(txtData4(j).Text)
                    If s.Length <> 0 AndAlso txtData4(j).Visible AndAlso txtData4(j).Enabled Then

                        Try
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData4(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD4_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData4(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD4_Record2
                        End Try
                        txtData4(j).BackColor = SystemColors.Window
                        txtData4(j).Text = Convert.ToString(val_Parameter)
                    End If
EndOfD4_Record2:


                    'Data(4)
                    s = Trim(txtData5(j).Text)
                    If s.Length <> 0 AndAlso txtData5(j).Visible AndAlso txtData5(j).Enabled Then

                        Try
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData5(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD5_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData5(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD5_Record2
                        End Try
                        txtData5(j).BackColor = SystemColors.Window
                        txtData5(j).Text = Convert.ToString(val_Parameter)
                    End If
EndOfD5_Record2:


                    'Data(5)
                    s = Trim(txtData6(j).Text)
                    If s.Length <> 0 AndAlso txtData6(j).Visible AndAlso txtData6(j).Enabled Then

                        Try
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData6(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD6_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData6(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD6_Record2
                        End Try
                        txtData6(j).BackColor = SystemColors.Window
                        txtData6(j).Text = Convert.ToString(val_Parameter)
                    End If
EndOfD6_Record2:

                    'Data(6)
                    s = Trim(txtData7(j).Text)
                    If s.Length <> 0 AndAlso txtData7(j).Visible AndAlso txtData7(j).Enabled Then

                        Try
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData7(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndOfD7_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData7(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndOfD7_Record2
                        End Try
                        txtData7(j).BackColor = SystemColors.Window
                        txtData7(j).Text = Convert.ToString(val_Parameter)
                    End If
EndOfD7_Record2:

                    'Data(7)
                    s = Trim(txtData8(j).Text)
                    If s.Length <> 0 AndAlso txtData8(j).Visible AndAlso txtData8(j).Enabled Then

                        Try
                            ' Last byte of the row. Its failure target is the label before Next,
                            ' so the loop goes straight to the next row.
                            val_Parameter = Convert.ToUInt32(s, 16)
                            'MOst lean to the range of the smallest Integer
                            If val_Parameter > &HFF Then
                                'Error Handling Code
                                txtData8(j).BackColor = Color.Yellow
                                err_found = True
                                GoTo EndParameterDetection_Record2
                            End If
                        Catch excpt As Exception
                            'Error Handling Code
                            txtData8(j).BackColor = Color.Yellow
                            err_found = True
                            GoTo EndParameterDetection_Record2
                        End Try
                        txtData8(j).BackColor = SystemColors.Window
                        txtData8(j).Text = Convert.ToString(val_Parameter)
                    End If



' This is the last byte's target for the hex-to-decimal data pass.
EndParameterDetection_Record2:
                Next

            End If
        End If

        ' One message covers both groups and names no box. The yellow backgrounds show which boxes
        ' failed.
        If err_found = True Then
            MsgBox("some data format or values (in yellow color) are invalid", MsgBoxStyle.Critical, "Error in Data or CAN ID Input")
        End If

        ' The flags are stored after both passes, whether or not err_found is set. The next call
        ' compares against the newly requested bases, while a yellow box still holds text in the
        ' previous base.
        IDUseHex = CANIDUseHexParameter
        DataUseHex = DataUseHexParameter

    End Sub
#End Region

End Class
