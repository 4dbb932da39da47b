Imports System.Drawing.Drawing2D

''' <summary>
''' The soft key used on every screen: an owner-drawn control filled with a vertical gradient from
''' StartColor to EndColor, its Text centred and word-wrapped in ForeColor. The constructor's
''' argument is the font size in points. A quick second tap raises DoubleClick as well as Click.
''' </summary>
Public Class GradientFillButton
    Inherits Control

    Private m_startColor As Color = Settings.buttonColour
    Private m_endColor As Color = Settings.buttonHighlightColour

    Public Sub New()
        Me.New(12)
    End Sub

    Public Sub New(ByVal fontSize As Integer)
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.StandardClick Or ControlStyles.StandardDoubleClick, True)
        Me.Font = New Font("Tahoma", fontSize, FontStyle.Regular)
        Me.ForeColor = Settings.buttonTextColour
    End Sub

    Public WriteOnly Property StartColor() As Color
        Set(ByVal value As Color)
            m_startColor = value
            Invalidate()
        End Set
    End Property

    Public WriteOnly Property EndColor() As Color
        Set(ByVal value As Color)
            m_endColor = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim r As Rectangle = Me.ClientRectangle
        If r.Width <= 0 Or r.Height <= 0 Then Return
        Using b As New LinearGradientBrush(r, m_startColor, m_endColor, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, r)
        End Using
        TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, r, Me.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
    End Sub

    ' ForeColor marks the selected key (Yellow) and Text changes with the page, so both repaint.
    Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
        MyBase.OnForeColorChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        Invalidate()
    End Sub
End Class
