''' <summary>
''' Adds editing conveniences to a text editor control. It selects all text when focus arrives. In
''' multiline mode, Ctrl+Enter inserts a line break at the caret. When the RightToLeft setting
''' changes, it switches to GDI+ rendering and keeps the control in edit mode. Unless
''' RightToLeftMustBeSet is False, it also forces right-to-left text with left horizontal alignment.
''' </summary>
Public Class UltraTextBox
    Public txtTag As Infragistics.Win.UltraWinEditors.UltraTextEditor = Nothing
    Public EditorButtonTag As Infragistics.Win.UltraWinEditors.EditorButton = Nothing

    Private Sub UltraTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Me.SelectAll()
    End Sub
    Private Sub UltraTextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Me.Multiline Then
            If e.KeyCode = Keys.Enter And e.Control Then
                ' Suppressing the key press stops the control from handling the same Enter itself,
                ' so only the line break inserted below is added.
                e.SuppressKeyPress = True
                Dim currentCursorPosition As Integer = sender.SelectionStart
                sender.Text = sender.Text.Insert(sender.SelectionStart, vbCrLf)
                ' The caret moves past the two inserted characters. For example, a caret at 5
                ' becomes 7, just after the new line break.
                sender.SelectionStart = currentCursorPosition + 2
            End If
        End If
    End Sub
    Private Sub UltraTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
    End Sub
    Private Sub UltraTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
    End Sub
    ''' <summary>
    ''' Defaults to True. When False, the RightToLeftChanged handler still sets GDI+ rendering and
    ''' edit mode, but leaves direction and alignment alone.
    ''' </summary>
    Public Property RightToLeftMustBeSet() As Boolean = True
    Private Sub UltraTextBox_RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RightToLeftChanged
        Me.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        If RightToLeftMustBeSet Then
            ' Assigning Yes inside this handler can raise the event again. The No check means that
            ' second pass makes no further change.
            If Me.RightToLeft = Windows.Forms.RightToLeft.No Then Me.RightToLeft = Windows.Forms.RightToLeft.Yes
            If Not Me.Appearance.TextHAlign = Infragistics.Win.HAlign.Left Then Me.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        End If
        Me.AlwaysInEditMode = True
    End Sub
    Dim Tmptxt As String = ""
    Private Sub UltraTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        Try
        Catch ex As Exception
        End Try
    End Sub

End Class
