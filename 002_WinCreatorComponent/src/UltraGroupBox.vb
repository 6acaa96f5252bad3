''' <summary>
''' An Infragistics group box that acts as a drag handle for its parent control while MovableG is
''' True, which is the default. MouseDown saves the header's colours, paints the header blue on
''' white, records the press point in the box's own coordinates and sets the parent's cursor. Each
''' left-button MouseMove shifts the parent by the distance from that point, X first and then Y. For
''' example, a press at X=10 followed by a move to X=25 moves the parent 15 pixels right. Because
''' the box travels with its parent, the pointer lands back near X=10, so the next move again
''' measures from the same point. MouseUp restores the saved colours and the default cursor.
''' </summary>
Public Class UltraGroupBox
    Inherits Infragistics.Win.Misc.UltraGroupBox
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)

        'Required for the Component Designer.
        Me.New()

        'Add the component to the parent container
        Container.Add(Me)

    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub
    Private mMovableG As Boolean = True
    Public Property MovableG() As Boolean
        Get
            Return mMovableG
        End Get
        Set(ByVal value As Boolean)
            mMovableG = value
        End Set
    End Property

    Dim DownX As Integer
    Dim DownY As Integer

    Dim DefaultHeaderForeColor As System.Drawing.Color
    Dim DefaultHeaderColor As Color
    Dim DownHeaderColor As Color = System.Drawing.Color.Blue
    Dim DownHeaderForeColor As Color = System.Drawing.Color.White

    Private Sub UltraGroupBox_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If MovableG Then
            DefaultHeaderColor = HeaderAppearance.BackColor
            DefaultHeaderForeColor = HeaderAppearance.ForeColor
            HeaderAppearance.BackColor = DownHeaderColor
            HeaderAppearance.ForeColor = DownHeaderForeColor
            DownX = e.X
            DownY = e.Y
            Parent.Cursor = Cursors.NoMove2D
        End If
    End Sub

    Private Sub UltraGroupBox_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And MovableG Then
            Parent.Location = New System.Drawing.Point(Parent.Left - (DownX - e.X), Parent.Top)
            Parent.Location = New System.Drawing.Point(Parent.Left, Parent.Top - (DownY - e.Y))
        End If

    End Sub

    ''' <summary>
    ''' Like MouseDown, does nothing unless MovableG is set, so colours never saved are not put back.
    ''' </summary>
    Private Sub UltraGroupBox_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If MovableG Then
            HeaderAppearance.BackColor = DefaultHeaderColor
            HeaderAppearance.ForeColor = DefaultHeaderForeColor
            Parent.Cursor = Cursors.Default
        End If
    End Sub
End Class
