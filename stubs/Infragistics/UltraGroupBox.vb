' Stands in for Infragistics.Win.Misc (not the vendor's library): the group box on the Windows
' Forms GroupBox, whose HeaderAppearance colours paint the header.
Namespace Misc

    Public Class UltraGroupBox
        Inherits GroupBox
        Private ReadOnly mHeaderAppearance As New Appearance

        Public Sub New()
            AddHandler mHeaderAppearance.Changed, Sub() Invalidate()
        End Sub

        Public ReadOnly Property HeaderAppearance() As Appearance
            Get
                Return mHeaderAppearance
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mHeaderAppearance.BackColor.IsEmpty AndAlso mHeaderAppearance.ForeColor.IsEmpty Then Exit Sub
            Dim Header As New Rectangle(0, 0, Width, Font.Height + 2)
            Using Back As New SolidBrush(If(mHeaderAppearance.BackColor.IsEmpty, BackColor, mHeaderAppearance.BackColor))
                e.Graphics.FillRectangle(Back, Header)
            End Using
            TextRenderer.DrawText(e.Graphics, Text, Font, Header, If(mHeaderAppearance.ForeColor.IsEmpty, ForeColor, mHeaderAppearance.ForeColor), TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
End Namespace
