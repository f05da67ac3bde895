' Renders a Code 39 barcode into a white Bitmap. GetBarcode wraps the text in "*" start and stop
' characters and sizes the image from the character count. For each character it asks GetBar for a
' nine-letter pattern and turns it into one-pixel vertical lines. Uppercase letters draw black,
' lowercase white, A or a is narrow and B or b is wide, and a single running x position carries
' all drawing across characters.
Imports System.Drawing.Imaging
Namespace Barcode
    <Serializable()>
    Public Class Creator_39
        Inherits CreatorBase

        ''' <summary>
        ''' Requires a non-empty CodeString, since its first character is read with Substring before
        ''' any length check. A "*" is added only when absent, so "12" and "*12*" give the same
        ''' symbols.
        ''' </summary>
        Public Overrides Function GetBarcode(ByVal CodeString As String) As Bitmap
            If CodeString.Substring(0, 1) <> "*" Then
                CodeString = "*" & CodeString
            End If
            If CodeString.Substring(CodeString.Length - 1, 1) <> "*" Then
                CodeString = CodeString & "*"
            End If

            ' Each pattern holds three wide and six narrow elements, plus a narrow gap after it,
            ' hence 3W + 7N per character. For "*12*" with wide 3, narrow 1 and padding 10: 4 * (9
            ' + 7) + 20 = 84 pixels.
            Dim size As Integer = CodeString.Length * (m_BarWide * 3 + m_BarNarrow * 7) + (m_BarPadding * 2)
            Dim tImage As New Bitmap(size, m_BarHeight + (m_BarPadding * 2))
            Dim oGraphics As Graphics = Graphics.FromImage(tImage)
            oGraphics.Clear(Color.White)
            ' Starts past the left padding and advances one pixel per drawn line.
            Dim tX As Short = m_BarPadding
            Dim tPen As Pen

            For iCharIndex As Short = 0 To CodeString.Length - 1
                ' A character with no pattern draws no bars, but its gap is still drawn and its
                ' width stays reserved, leaving blank space at the right.
                Dim tmpStr As String = GetBar(CodeString.Substring(iCharIndex, 1))
                Dim i As Short

                For j As Short = 0 To tmpStr.Length - 1
                    ' ToUpper lets "a" count as narrow too, so width depends on the letter and not
                    ' its case.
                    If tmpStr.Substring(j, 1).ToUpper() = "A" Then
                        i = m_BarNarrow
                    Else
                        i = m_BarWide
                    End If

                    ' This test is case-sensitive, so only uppercase letters are black and
                    ' lowercase ones form the spaces.
                    If tmpStr.Substring(j, 1) = "A" Or tmpStr.Substring(j, 1) = "B" Then
                        'Black Bar
                        tPen = New Pen(Color.Black, 1)
                    Else
                        'White Bar
                        tPen = New Pen(Color.White, 1)
                    End If

                    tPen.Alignment = Drawing2D.PenAlignment.Center
                    ' An element of width i becomes i adjacent one-pixel lines spanning the bar
                    ' height below the top padding.
                    For k As Short = 1 To i
                        oGraphics.DrawLine(tPen, tX, m_BarPadding, tX, m_BarPadding + m_BarHeight)
                        tX += 1
                    Next
                    tPen.Dispose()
                Next

                ' The narrow gap also follows the stop character, which the width formula already
                ' counts.
                tPen = New Pen(Color.White, 1)
                tPen.Alignment = Drawing2D.PenAlignment.Left
                'Draw the narrow white bar in between each character.
                For j As Short = 1 To m_BarNarrow
                    oGraphics.DrawLine(tPen, tX, m_BarPadding, tX, m_BarPadding + m_BarHeight)
                    tX += 1
                Next
                tPen.Dispose()
            Next

            ' The returned Bitmap is left for the caller to dispose.
            oGraphics.Dispose()
            Return tImage
        End Function

        ''' <summary>
        ''' Matches case-insensitively. Each pattern alternates bar and space, starts and ends with
        ''' a bar, and holds three wide elements.
        ''' </summary>
        Friend Shadows Function GetBar(ByVal Character As String) As String
            Select Case Character.ToUpper
                Case "0"
                    Return "AaAbBaBaA"
                Case "1"
                    Return "BaAbAaAaB"
                Case "2"
                    Return "AaBbAaAaB"
                Case "3"
                    Return "BaBbAaAaA"
                Case "4"
                    Return "AaAbBaAaB"
                Case "5"
                    Return "BaAbBaAaA"
                Case "6"
                    Return "AaBbBaAaA"
                Case "7"
                    Return "AaAbAaBaB"
                Case "8"
                    Return "BaAbAaBaA"
                Case "9"
                    Return "AaBbAaBaA"
                Case "A"
                    Return "BaAaAbAaB"
                Case "B"
                    Return "AaBaAbAaB"
                Case "C"
                    Return "BaBaAbAaA"
                Case "D"
                    Return "AaAaBbAaB"
                Case "E"
                    Return "BaAaBbAaA"
                Case "F"
                    Return "AaBaBbAaA"
                Case "G"
                    Return "AaAaAbBaB"
                Case "H"
                    Return "BaAaAbBaA"
                Case "I"
                    Return "AaBaAbBaA"
                Case "J"
                    Return "AaAaBbBaA"
                Case "K"
                    Return "BaAaAaAbB"
                Case "L"
                    Return "AaBaAaAbB"
                Case "M"
                    Return "BaBaAaAbA"
                Case "N"
                    Return "AaAaBaAbB"
                Case "O"
                    Return "BaAaBaAbA"
                Case "P"
                    Return "AaBaBaAbA"
                Case "Q"
                    Return "AaAaAaBbB"
                Case "R"
                    Return "BaAaAaBbA"
                Case "S"
                    Return "AaBaAaBbA"
                Case "T"
                    Return "AaAaBaBbA"
                Case "U"
                    Return "BbAaAaAaB"
                Case "V"
                    Return "AbBaAaAaB"
                Case "W"
                    Return "BbBaAaAaA"
                Case "X"
                    Return "AbAaBaAaB"
                Case "Y"
                    Return "BbAaBaAaA"
                Case "Z"
                    Return "AbBaBaAaA"
                Case "-"
                    Return "AbAaAaBaB"
                Case "."
                    Return "BbAaAaBaA"
                Case " "
                    Return "AbBaAaBaA"
                Case "*"
                    Return "AbAaBaBaA"
                Case "$"
                    Return "AbAbAbAaA"
                Case "/"
                    Return "AbAbAaAbA"
                Case "+"
                    Return "AbAaAbAbA"
                Case "%"
                    Return "AaAbAbAbA"
                ' Unknown characters are skipped while drawing rather than rejected.
                Case Else
                    Return String.Empty
            End Select
        End Function

    End Class

End Namespace
