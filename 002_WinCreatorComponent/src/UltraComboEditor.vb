''' <summary>
''' An Infragistics combo editor that, whenever its RightToLeft value changes, forces itself into
''' always-in-edit mode, right-to-left layout and left-aligned text. Setting RightToLeft back to No
''' raises the change again and is reverted to Yes. Each If skips assignments that already hold.
''' </summary>
Public Class UltraComboEditor
    Inherits Infragistics.Win.UltraWinEditors.UltraComboEditor
    Public Sub New(container As System.ComponentModel.IContainer)
        MyClass.New()
        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub
    Private Sub UltraComboEditor_RightToLeftChanged(sender As Object, e As EventArgs) Handles Me.RightToLeftChanged
        If Not Me.AlwaysInEditMode Then
            Me.AlwaysInEditMode = True
        End If
        If Me.RightToLeft = Windows.Forms.RightToLeft.No Then
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
        If Not Me.Appearance.TextHAlign = Infragistics.Win.HAlign.Left Then
            Me.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        End If

    End Sub
    
End Class
