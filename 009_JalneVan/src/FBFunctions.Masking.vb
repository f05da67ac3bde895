' Formats raw strings for display according to a named mask. MaskValue handles day/month date
' patterns (via ConvertDate), two currency masks ("$" and "$."), caret templates that pad a short
' value, and placeholder masks filled from the right. MaskValueForGrid applies only the
' placeholder-fill logic. Both first call GetCharNosInMask and return the value unchanged when it
' has more characters than the mask's # and X slots. GetGridColumnMask turns the same mask names
' into format strings for grid columns. All members are shared and keep no state between calls.
Imports System.Data.SqlClient

Partial Public Class FBFunctions

#Region "Design Functions"

    ''' <summary>Masks the given value.</summary>
    ''' <param name="InVal">Value that needs to be masked</param>
    ''' <param name="InMask">Mask value</param>
    ''' <returns>Masked value</returns>
    Public Shared Function MaskValue(ByVal InVal As String, ByVal InMask As String) As String
        'This function accepts a value to be masked and a pattern (mask)
        'and returns the masked value. This is used in MaskEdit control.
        'Last Revised 10/13/11
        '10/13/11 - added significant digits mask #
        Dim a As Long
        ' NoOfCharsRemoved counts integer digits already emitted by the currency masks and decides
        ' where commas go; in "$." it starts at -1 to mean the loop is still inside the fractional
        ' part.
        Dim NoOfCharsRemoved As Long
        Dim CurrentMaskChar As String
        Dim CurrentValChar As String
        Dim MaskedVal As String
        ' CharOccrnce counts placeholder positions used so far, scanning the mask from the right,
        ' and also indexes InVal from its end, so the Nth placeholder from the right takes the Nth
        ' character from the right.
        Dim CharOccrnce As Integer
        Dim ValPrefix As String
        Dim NegSign As String

        CurrentMaskChar = ""
        CurrentValChar = ""
        MaskedVal = ""
        CharOccrnce = 0
        ValPrefix = ""
        NegSign = ""

        'Return nothing if value sent is nothing.
        If InVal = "" Then Return ""

        ' Only the named masks are matched case-insensitively; Case Else works on the original
        ' InMask, so placeholders there must be an uppercase "X" and a lowercase "x" is a literal.
        Select Case UCase(InMask)
            Case "MM/DD/YY"
                ' InVal is overwritten with the ConvertDate result, so a value that is not a date
                ' comes back in its converted form rather than as passed. Month and day are
                ' zero-padded through Right("00" & n, 2), and YY keeps the last two year digits:
                ' 3/7/2011 gives "03/07/11".
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("m", InVal)), 2) & "/" _
                        & Right("00" & CStr(DatePart("d", InVal)), 2) & "/" _
                        & Right(CStr(DatePart("yyyy", InVal)), 2)
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "MM/DD/YYYY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("m", InVal)), 2) & "/" _
                        & Right("00" & CStr(DatePart("d", InVal)), 2) & "/" _
                        & CStr(DatePart("yyyy", InVal))
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "MM-DD-YY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("m", InVal)), 2) & "-" _
                        & Right("00" & CStr(DatePart("d", InVal)), 2) & "-" _
                        & Right(CStr(DatePart("yyyy", InVal)), 2)
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "MM-DD-YYYY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("m", InVal)), 2) & "-" _
                        & Right("00" & CStr(DatePart("d", InVal)), 2) & "-" _
                        & CStr(DatePart("yyyy", InVal))
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "MON DD, YYYY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    ' The month name is abbreviated (MonthName with True) and the day is not
                    ' padded, so 3/7/2011 gives "Mar 7, 2011"; the MONTH variant below uses the
                    ' full name.
                    MaskedVal = MonthName(DatePart("m", InVal), True) & " " & CStr(DatePart("d", InVal)) & ", " & DatePart("yyyy", InVal)
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "MON DD, YY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = MonthName(DatePart("m", InVal), True) & " " & CStr(DatePart("d", InVal)) & ", " & Right(DatePart("yyyy", InVal), 2)
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "MONTH DD, YYYY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = MonthName(DatePart("m", InVal), False) & " " & CStr(DatePart("d", InVal)) & ", " & DatePart("yyyy", InVal)
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            ' The day-first masks use the same padding with day and month swapped: 3/7/2011 gives
            ' "07/03/2011" for DD/MM/YYYY.
            Case "DD/MM/YY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("d", InVal)), 2) & "/" _
                        & Right("00" & CStr(DatePart("m", InVal)), 2) & "/" _
                        & Right(CStr(DatePart("yyyy", InVal)), 2)
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "DD/MM/YYYY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("d", InVal)), 2) & "/" _
                        & Right("00" & CStr(DatePart("m", InVal)), 2) & "/" _
                        & CStr(DatePart("yyyy", InVal))
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "DD-MM-YY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("d", InVal)), 2) & "-" _
                        & Right("00" & CStr(DatePart("m", InVal)), 2) & "-" _
                        & Right(CStr(DatePart("yyyy", InVal)), 2)
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "DD-MM-YYYY"
                InVal = ConvertDate(InVal)
                If IsDate(InVal) = True Then
                    MaskedVal = Right("00" & CStr(DatePart("d", InVal)), 2) & "-" _
                        & Right("00" & CStr(DatePart("m", InVal)), 2) & "-" _
                        & CStr(DatePart("yyyy", InVal))
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "$"
                MaskedVal = ""
                NoOfCharsRemoved = 0
                ' Non-numeric input skips formatting and is returned as given; numeric input has
                ' its existing commas stripped so they can be rebuilt.
                If IsNumeric(InVal) Then
                    InVal = InVal.Replace(",", "")
                    If InVal.StartsWith("-") Then
                        NegSign = "-"
                        ' Trim removes minus signs at both ends, and the sign is put back ahead of
                        ' the "$".
                        InVal = InVal.Trim("-"c)
                    End If
                    If InStr(InVal, ".") > 0 Then
                        ' The fractional part is cut off, not rounded: "1234.99" becomes "1234".
                        InVal = Left(InVal, (InStr(InVal, ".") - 1))
                    End If
                    ' Digits are prepended from the right, with a comma after every third one.
                    ' "-1234567" becomes "-$1,234,567".
                    For a = Len(InVal) To 1 Step -1
                        NoOfCharsRemoved = NoOfCharsRemoved + 1
                        MaskedVal = Mid(InVal, a, 1) & MaskedVal
                        ' Leaving before the comma test stops a leading comma when the digit count
                        ' is a multiple of three, so "123" stays "123".
                        If a = 1 Then Exit For
                        If NoOfCharsRemoved Mod 3 = 0 Then MaskedVal = "," & MaskedVal
                    Next
                    MaskedVal = NegSign & "$" & MaskedVal
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case "$."
                MaskedVal = ""
                ' -1 marks the fractional part. Commas are counted only after the decimal point is
                ' reached.
                NoOfCharsRemoved = -1
                NegSign = String.Empty
                If IsNumeric(InVal) Then
                    InVal = InVal.Replace(",", "")
                    If InVal.StartsWith("-") Then
                        NegSign = "-"
                        InVal = InVal.Trim("-"c)
                    End If
                    ' Whole numbers get ".00" so the decimal point step always runs.
                    If InStr(InVal, ".") = 0 Then InVal = InVal + ".00"
                    For a = Len(InVal) To 1 Step -1
                        If Mid(InVal, a, 1) = "." Then
                            NoOfCharsRemoved = 0
                            ' On reaching the point, the fraction built so far is padded or cut to
                            ' two digits: "5" becomes "50", and "567" becomes "56" (truncated).
                            MaskedVal = Left(MaskedVal & "00", 2)
                        Else
                            If NoOfCharsRemoved >= 0 Then NoOfCharsRemoved = NoOfCharsRemoved + 1
                        End If
                        MaskedVal = Mid(InVal, a, 1) & MaskedVal
                        If a = 1 Then Exit For
                        ' During the fraction the counter is -1, and -1 Mod 3 is -1, so no commas
                        ' appear there; the nonzero test keeps a comma from landing right before
                        ' the point. Trace for "1234.5": ".50", then "234.50", a comma, then
                        ' "$1,234.50".
                        If NoOfCharsRemoved <> 0 And NoOfCharsRemoved Mod 3 = 0 Then
                            MaskedVal = "," & MaskedVal
                        End If
                    Next
                    MaskedVal = NegSign & "$" & MaskedVal
                Else
                    MaskedVal = InVal
                End If
                Exit Select
            Case Else
                ' Appending a space gives an empty mask a first character that is not "^".
                If Left(InMask & " ", 1) = "^" Then
                    ' A caret mask is a template. A shorter value keeps its characters and takes
                    ' the rest from the template: mask "^0000" with "12" gives "1200".
                    ValPrefix = Mid(InMask, 2)
                    If Len(InVal) < Len(ValPrefix) Then
                        MaskedVal = InVal
                        For a = Len(InVal) + 1 To Len(ValPrefix)
                            CurrentMaskChar = Mid(ValPrefix, a, 1)
                            MaskedVal = MaskedVal & CurrentMaskChar
                        Next
                        Exit Select
                    Else
                        ' A value at least as long as the template is returned untouched.
                        Return InVal
                    End If
                Else

                    ' Only "#" and "X" are counted, not "0". Any value longer than those slots is
                    ' returned unchanged, including every non-empty value when the mask has no "#"
                    ' or "X".
                    If Len(InVal) > GetCharNosInMask(InMask) Then
                        Return InVal
                    End If


                    InMask = InMask & ""
                    ' The mask is walked right to left. Placeholders consume value characters from
                    ' the right and literals are always copied: mask "##-##" with "123" gives
                    ' "1-23".
                    For a = Len(InMask) To 1 Step -1
                        CurrentMaskChar = Mid(InMask, a, 1)
                        If CurrentMaskChar = "0" Then
                            CharOccrnce = CharOccrnce + 1
                            If CharOccrnce <= Len(InVal) Then
                                CurrentValChar = Mid(InVal, Len(InVal) - CharOccrnce + 1, 1)
                                MaskedVal = CurrentValChar & MaskedVal
                            Else
                                ' A "0" placeholder with no value character left emits a literal
                                ' zero, so mask "#00" with "5" gives "05"; an unfilled "#" or "X"
                                ' emits nothing.
                                MaskedVal = CurrentMaskChar & MaskedVal
                            End If
                        ElseIf CurrentMaskChar = "#" Then
                            CharOccrnce = CharOccrnce + 1
                            If CharOccrnce <= Len(InVal) Then
                                CurrentValChar = Mid(InVal, Len(InVal) - CharOccrnce + 1, 1)
                                MaskedVal = CurrentValChar & MaskedVal
                            End If
                        ElseIf CurrentMaskChar = "X" Then
                            CharOccrnce = CharOccrnce + 1
                            If CharOccrnce <= Len(InVal) Then
                                CurrentValChar = Mid(InVal, Len(InVal) - CharOccrnce + 1, 1)
                                MaskedVal = CurrentValChar & MaskedVal
                            End If
                        Else
                            ' Literals are copied even after the value runs out, so mask "##-##"
                            ' with "5" gives "-5".
                            MaskedVal = CurrentMaskChar & MaskedVal
                        End If
                    Next
                    If CharOccrnce < Len(InVal) Then
                        MaskedVal = Left(InVal, Len(InVal) - CharOccrnce) & MaskedVal
                    End If
                End If
                Exit Select
        End Select

        Return MaskedVal
    End Function

    Public Shared Function GetCharNosInMask(ByVal InMask As String) As Integer
        ' The match is exact, so a lowercase "x" and "0" are not counted.
        Dim Result = From c As Char In InMask.ToArray Where c.Equals("#"c) Or c.Equals("X"c)
        Return Result.Count
    End Function

    ''' <summary>Masks the given value.</summary>
    ''' <param name="InVal">Value that needs to be masked</param>
    ''' <param name="InMask">Mask value</param>
    ''' <returns>Masked value</returns>
    Public Shared Function MaskValueForGrid(ByVal InVal As String, ByVal InMask As String) As String
        'This function accepts a value to be masked and a pattern (mask)
        'and returns the masked value. This is used in MaskEdit control.
        'Last Revised 10/13/11
        '10/13/11 - added significant digits mask #
        Dim a As Long
        Dim NoOfCharsRemoved As Long
        Dim CurrentMaskChar As String
        Dim CurrentValChar As String
        Dim MaskedVal As String
        Dim CharOccrnce As Integer
        Dim ValPrefix As String
        Dim NegSign As String

        CurrentMaskChar = ""
        CurrentValChar = ""
        MaskedVal = ""
        CharOccrnce = 0
        ValPrefix = ""
        NegSign = ""

        'Return nothing if value sent is nothing.
        If InVal = "" Then Return ""

        ' A mask starting with "^" takes the empty branch, so the result is the empty string.
        If Left(InMask & " ", 1) = "^" Then
        Else

            ' Named date and currency masks contain no "#" or "X", so this check returns any
            ' non-empty value unchanged for them; only placeholder masks are reshaped here.
            If Len(InVal) > GetCharNosInMask(InMask) Then
                Return InVal
            End If


            InMask = InMask & ""
            For a = Len(InMask) To 1 Step -1
                CurrentMaskChar = Mid(InMask, a, 1)
                If CurrentMaskChar = "0" Then
                    CharOccrnce = CharOccrnce + 1
                    If CharOccrnce <= Len(InVal) Then
                        CurrentValChar = Mid(InVal, Len(InVal) - CharOccrnce + 1, 1)
                        MaskedVal = CurrentValChar & MaskedVal
                    Else
                        MaskedVal = CurrentMaskChar & MaskedVal
                    End If
                ElseIf CurrentMaskChar = "#" Then
                    CharOccrnce = CharOccrnce + 1
                    If CharOccrnce <= Len(InVal) Then
                        CurrentValChar = Mid(InVal, Len(InVal) - CharOccrnce + 1, 1)
                        MaskedVal = CurrentValChar & MaskedVal
                    End If
                ElseIf CurrentMaskChar = "X" Then
                    CharOccrnce = CharOccrnce + 1
                    If CharOccrnce <= Len(InVal) Then
                        CurrentValChar = Mid(InVal, Len(InVal) - CharOccrnce + 1, 1)
                        MaskedVal = CurrentValChar & MaskedVal
                    End If
                Else
                    MaskedVal = CurrentMaskChar & MaskedVal
                End If
            Next
            If CharOccrnce < Len(InVal) Then
                MaskedVal = Left(InVal, Len(InVal) - CharOccrnce) & MaskedVal
            End If
        End If

        Return MaskedVal
    End Function


    Public Shared Function GetGridColumnMask(ByVal InMask As String) As String

        ' Named masks map to .NET custom format strings: MM is month, dd is day, MMM the
        ' abbreviated name, MMMM the full name. These pad the day even for the MON masks, unlike
        ' MaskValue.
        Select Case UCase(InMask)
            Case "MM/DD/YY"
                Return "MM/dd/yy"
            Case "MM/DD/YYYY"
                Return "MM/dd/yyyy"
            Case "MM-DD-YY"
                Return "MM-dd-yy"
            Case "MM-DD-YYYY"
                Return "MM-dd-yyyy"
            Case "MON DD, YYYY"
                Return "MMM dd, yyyy"
            Case "MON DD, YY"
                Return "MMM dd, yy"
            Case "MONTH DD, YYYY"
                Return "MMMM dd, yyyy"
            Case "DD/MM/YY"
                Return "dd/MM/yy"
            Case "DD/MM/YYYY"
                Return "dd/MM/yyyy"
            Case "DD-MM-YY"
                Return "dd-MM-yy"
            Case "DD-MM-YYYY"
                Return "dd-MM-yyyy"
            Case "$"
                ' "#,0" adds group separators with no decimals; .NET numeric formatting rounds,
                ' while MaskValue truncates.
                Return "$#,0"
            Case "$."
                Return "$#,0.00"
            Case Else
                ' Caret masks are returned unchanged. Other masks have uppercase "X" turned into
                ' "#", so both kinds of optional slot become the same placeholder; "0" and
                ' literals are kept.
                If Left(InMask & " ", 1) = "^" Then
                Else

                    InMask = InMask.Replace("X", "#")

                End If

        End Select

        Return InMask

    End Function


#End Region

End Class
