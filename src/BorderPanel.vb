Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Panel that draws a visual-style border around its edge on every paint, with double-buffered
''' painting to avoid flicker.
''' </summary>
Public Class BorderPanel
    Inherits Panel

    Public Sub New()
        ' The one-pixel padding keeps child controls off the border.
        Padding = New Padding(1)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' Subtracting one keeps the right and bottom border lines inside the panel.
        ControlPaint.DrawVisualStyleBorder(e.Graphics, New Rectangle(0, 0, Width - 1, Height - 1))
    End Sub
End Class
