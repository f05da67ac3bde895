''' <summary>
''' Every member is Shared; the class holds no state.
''' </summary>
Public Class clsFunctions
    Public Enum SecondResolution
        None
        FirstSecondOfTheDay
        LastSecondOfTheDay
    End Enum

    ''' <summary>
    ''' Evaluate date for target project render workflow actions.
    ''' </summary>
    ''' <param name="vbCode">Evaluates the VB code.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function EvalDate(vbCode As String) As String
        Return EvalDate(vbCode, 0, SecondResolution.None)
    End Function
    ''' <summary>
    ''' Evaluate date for target project render workflow actions.
    ''' </summary>
    ''' <param name="vbCode">Evaluates the VB code.</param>
    ''' <param name="DaysOffset">The days offset.</param>
    ''' <param name="SecondResol">The second resol.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function EvalDate(vbCode As String, DaysOffset As Integer, SecondResol As SecondResolution) As String
        Dim onDate As DateTime
        ' The token becomes today's date in the current culture's short format, so the output
        ' format depends on the machine's culture.
        vbCode = Replace(vbCode, "$$DATE$$", DateTime.Now.ToShortDateString)
        ' Without a sign the text must be a bare date. This branch returns early only when a time
        ' resolution is requested; otherwise the text falls through to the final IsDate check.
        ' A date followed by a sign and a number reads as a date too, the number taken as a time
        ' zone; only a date read without one is a bare date.
        Dim IsPlainDate As Boolean = DateTime.TryParse(vbCode, onDate) AndAlso onDate.Kind = DateTimeKind.Unspecified
        If IsPlainDate OrElse Not (vbCode.Contains("+") Or vbCode.Contains("-")) Then
            If IsDate(vbCode) Then
                If DaysOffset <> 0 Then
                    vbCode = String.Format("{0}", DateAdd(DateInterval.Day, DaysOffset, Convert.ToDateTime(vbCode)).ToString("d"))
                End If

                If SecondResol <> SecondResolution.None Then
                    onDate = Convert.ToDateTime(vbCode)
                    If SecondResol = SecondResolution.FirstSecondOfTheDay Then
                        vbCode = String.Format("{0}", onDate.AddSeconds(-1).ToString("G"))
                    End If
                    If SecondResol = SecondResolution.LastSecondOfTheDay Then
                        ' The time is appended as text, while the date part keeps the culture's
                        ' short format.
                        vbCode = String.Format("{0} 23:59:59", onDate.ToString("d"))
                    End If
                    Return vbCode
                End If
            End If
        End If
        ' The last sign splits date from offset, so separators inside the date are kept. For example,
        ' "$$DATE$$-7" becomes today's date plus "-7", and the offset is then stripped of spaces.
        Dim SignPos As Integer = vbCode.LastIndexOfAny(New Char() {"-"c, "+"c})

        If SignPos >= 0 AndAlso Not IsPlainDate Then
            Dim InitDate As String = vbCode.Substring(0, SignPos)
            Dim OffSet As String = vbCode.Substring(SignPos).Replace(" ", String.Empty)
            ' Failure returns the text "Not a date" instead of throwing, so callers must compare
            ' the result.
            If IsDate(InitDate) = False OrElse IsNumeric(OffSet) = False Then
                Return "Not a date"
            End If
            Dim newDate As DateTime = DateAdd(DateInterval.Day, CDbl(OffSet), CDate(InitDate))
            ' DaysOffset is applied after the expression's own offset, so "-7" with a DaysOffset
            ' of 2 lands five days back.
            If DaysOffset <> 0 Then
                newDate = DateAdd(DateInterval.Day, DaysOffset, newDate)
            End If
            If SecondResol <> SecondResolution.None Then
                If SecondResol = SecondResolution.FirstSecondOfTheDay Then
                    vbCode = String.Format("{0}", newDate.AddSeconds(-1).ToString("G"))
                End If
                If SecondResol = SecondResolution.LastSecondOfTheDay Then
                    vbCode = String.Format("{0} 23:59:59", newDate.ToString("d"))
                End If
                Return vbCode
            Else
                Return newDate.ToString("d")
                'Such as Date-(# of days)
            End If
        Else
            If IsDate(vbCode) = False Then
                Return "Not a date"
            Else
                Return vbCode
            End If
        End If

    End Function
End Class
