''' <summary>
''' Column with a free Tag slot for caller data; adds nothing else.
''' </summary>
Public Class DataColumnPLus
    Inherits System.Data.DataColumn
    Public Tag As Object
    ''' <summary>
    ''' Container must not be Nothing; the column registers itself there for disposal.
    ''' </summary>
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

End Class
