Partial Class UltraTextBox
    Inherits Infragistics.Win.UltraWinEditors.UltraTextEditor

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance

        Me.components = New System.ComponentModel.Container
        Appearance1.TextHAlignAsString = "Right"
        Me.Appearance = Appearance1

        Me.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.Location = New System.Drawing.Point(12, 32)
        Me.Name = "UltraTextBox"
        Appearance3.TextHAlignAsString = "Right"
        Me.NullTextAppearance = Appearance3
        Me.Size = New System.Drawing.Size(280, 22)
        Me.TabIndex = 0
        Me.UseOsThemes = Infragistics.Win.DefaultableBoolean.True
        Me.AlwaysInEditMode = True
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

    End Sub

End Class
