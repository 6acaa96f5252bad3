' Stands in for Infragistics.Win.UltraWinEditors (not the vendor's library): the text editor and
' combo editor on the Windows Forms TextBox and ComboBox, with the members that WinCreatorComponent
' uses. The Appearance's alignment shows as the text's alignment.
Namespace UltraWinEditors

    Public Class UltraTextEditor
        Inherits TextBox
        Private mAppearance As New Appearance

        Public Sub New()
            AddHandler mAppearance.Changed, AddressOf Appearance_Changed
        End Sub

        Public Property Appearance() As Appearance
            Get
                Return mAppearance
            End Get
            Set(ByVal value As Appearance)
                RemoveHandler mAppearance.Changed, AddressOf Appearance_Changed
                mAppearance = value
                AddHandler mAppearance.Changed, AddressOf Appearance_Changed
                Appearance_Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub Appearance_Changed(ByVal sender As Object, ByVal e As EventArgs)
            TextAlign = mAppearance.Alignment(TextAlign)
        End Sub

        Public Property NullTextAppearance() As Appearance
        Public Property DisplayStyle() As EmbeddableElementDisplayStyle
        Public Property UseOsThemes() As DefaultableBoolean
        Public Property AlwaysInEditMode() As Boolean
        Public Property TextRenderingMode() As TextRenderingMode
    End Class

    Public Class EditorButton
    End Class

    Public Class UltraComboEditor
        Inherits ComboBox
        Public Property AlwaysInEditMode() As Boolean
        Public Property Appearance() As New Appearance
    End Class
End Namespace
