' Draws the label's text rotated to read bottom to top, centred across the control's width. The
' Text property keeps its own string and, like a resize, invalidates the control, so OnPaint
' redraws from the current size and text, measuring the string first to place it.
Option Explicit On
Imports System.Drawing.Drawing2D

Public Class VerticalLabel

    Private labelText As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        Dim txtbrush As New System.Drawing.SolidBrush(Me.ForeColor)
        Dim clr As New Drawing.Color
        Dim pen As System.Drawing.Pen = New System.Drawing.Pen(clr, 0)
        Dim brush As New System.Drawing.SolidBrush(clr)
        Dim left As Single
        Dim top As Single
        Dim vSize As Single
        Dim hSize As Single
        Dim myfont As Font

        MyBase.OnPaint(e)
        'Obtaining the size of the window
        hSize = Me.Size.Width
        vSize = Me.Size.Height


        myfont = New Font(Me.Font.Name, Me.Font.Size, Me.Font.Style, System.Drawing.GraphicsUnit.Point)
        Dim fontSz As New SizeF
        fontSz = e.Graphics.MeasureString(labelText, myfont)

        'Drawing the border
        e.Graphics.DrawRectangle(pen, 0, 0, hSize, vSize)
        ' draw background color 
        e.Graphics.FillRectangle(brush, 0, 0, hSize, vSize)
        'Figuring out the text top/left coordinates
        left = (Me.Width - fontSz.Height) / 2
        ' Text drawn at 270 degrees runs upward from the origin, so an 80 pixel wide string
        ' starting at 85 ends 5 pixels below the top.
        top = fontSz.Width + 5

        'Setting the origin
        e.Graphics.TranslateTransform(left, top)

        'Rotating the coordinates
        e.Graphics.RotateTransform(270)
        e.Graphics.DrawString(labelText, Me.Font, txtbrush, 0, 0)
        txtbrush.Dispose()
        pen.Dispose()
        brush.Dispose()
        myfont.Dispose()

    End Sub


    Private Sub VTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub

    <System.ComponentModel.Category("Verticallabel"), System.ComponentModel.Description("Text is displayed vertiaclly in container")> Public Overrides Property Text() As String
        Get
            ' Returns the stored string rather than the base Text value.
            Return Me.labelText
        End Get
        Set(ByVal Value As String)
            Me.labelText = Value
            Me.Invalidate()
        End Set
    End Property

End Class
