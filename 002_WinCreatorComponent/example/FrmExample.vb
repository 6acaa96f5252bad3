''' <summary>
''' Shows the library's controls on one form: a sortable list with its column-width menu entry, a
''' multiline text box, a combo box, a group box that drags its panel, and a grid whose calls are
''' answered by GridAnswers, over a table with DataColumnPLus columns.
''' </summary>
Public Class FrmExample
    Inherits Form

    ''' <summary>
    ''' Visual styles must be enabled before the first control is created, so this comes ahead of
    ''' constructing the form.
    ''' </summary>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New FrmExample)
    End Sub

    ''' <summary>
    ''' This label is created with the form so it can be handed to GridAnswers before the grid
    ''' exists; each answer overwrites its Text, so only the latest call stays visible.
    ''' </summary>
    Private ReadOnly LblCalls As New Label With {.Location = New Point(12, 470), .Size = New Size(740, 20)}

    Public Sub New()
        Text = "WinCreatorComponent"
        ClientSize = New Size(764, 500)

        Dim List As New WinCreatorComponent.ListView With {.View = View.Details, .FullRowSelect = True, .Location = New Point(12, 12), .Size = New Size(360, 200)}
        List.Columns.Add("Item", 120)
        List.Columns.Add("Quantity", 80).Tag = New With {.DataType = 3}
        For Each Row As String() In {New String() {"Pens", "12"}, New String() {"Paper", "100"}, New String() {"Ink", "9"}}
            ' Each item's Tag is the text of its first cell, for example Pens for the first row.
            List.Items.Add(New ListViewItem(Row) With {.Tag = Row(0)})
        Next
        Dim Menu As New ContextMenuStrip
        ' The lambda captures List, so this entry clears the selection of this list only.
        Menu.Items.Add("Clear selection", Nothing, Sub() List.SelectedItems.Clear())
        List.ContextMenuStrip = Menu

        Dim Notes As New UltraTextBox With {.Multiline = True, .Location = New Point(390, 12), .Size = New Size(360, 90), .Text = "Ctrl+Enter breaks the line"}
        Dim Combo As New UltraComboEditor With {.Location = New Point(390, 112), .Size = New Size(360, 22)}
        Combo.Items.AddRange(New Object() {"First", "Second", "Third"})

        Dim Holder As New Panel With {.Location = New Point(390, 146), .Size = New Size(220, 66), .BorderStyle = BorderStyle.FixedSingle}
        Holder.Controls.Add(New UltraGroupBox With {.Text = "Drag me", .Dock = DockStyle.Fill})

        Dim Table As New DataTable("Goods")
        Table.Columns.Add(New DataColumnPLus With {.ColumnName = "Name", .Tag = "text"})
        ' Price is typed Decimal, so the rows below pass 2.5D and 4D, while Name keeps the default
        ' String type.
        Table.Columns.Add(New DataColumnPLus With {.ColumnName = "Price", .DataType = GetType(Decimal), .Tag = "money"})
        ' Row values go in column order: Name first, then Price.
        Table.Rows.Add("Pens", 2.5D)
        Table.Rows.Add("Paper", 4D)
        ' ParentObject is set in the initializer, before the grid is added and before DataSource
        ' is assigned, so GridAnswers is already in place for any call the grid makes while it
        ' binds the table.
        Dim Grid As New WinGridEX With {.ParentObject = New GridAnswers(LblCalls), .Location = New Point(12, 224), .Size = New Size(740, 240)}
        Controls.AddRange(New Control() {List, Notes, Combo, Holder, Grid, LblCalls})
        Grid.DataSource = Table
    End Sub

    ''' <summary>Answers the grid's calls: an empty value is refused; each call is shown on the label.</summary>
    Public Class GridAnswers
        Private ReadOnly Shown As Label
        Public Sub New(ByVal Target As Label)
            Shown = Target
        End Sub
        ''' <summary>
        ''' Writes the call and its verdict, then returns Allowed unchanged, so each caller's result
        ''' is exactly the value it passes in; the Subs that call it discard that result.
        ''' </summary>
        Private Function Answer(ByVal Name As String, ByVal Allowed As Boolean) As Boolean
            Shown.Text = Name & ": " & If(Allowed, "allowed", "refused")
            Return Allowed
        End Function
        Public Function ValidationDataWhenRowWantToAdd(ByVal Row As Object) As Boolean
            Return Answer("row add", True)
        End Function
        Public Sub OperationWhenRowAdded(ByVal sender As Object, ByVal e As EventArgs)
            Answer("row added", True)
        End Sub
        Public Function ValidationDataWhenOneCellFormFocused(ByVal e As Janus.Windows.GridEX.CurrentCellChangingEventArgs) As Boolean
            Return Answer("cell focus " & e.Column.Position, True)
        End Function
        Public Function ValidationDataWhenOneCellBeginEdit(ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) As Boolean
            Return Answer("begin edit", True)
        End Function
        Public Function ValidationDataWhenOneCellEndEdit(ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) As Boolean
            ' Worked cases: a value of 4 is allowed, and an empty string is refused. Nothing is
            ' refused too, because CStr leaves it Nothing and Visual Basic compares Nothing as
            ' equal to an empty string.
            Return Answer("end edit", CStr(e.Value) <> "")
        End Function
        Public Function ValidationDataWhenRowEndChanging(ByVal Row As Object) As Boolean
            Return Answer("row end", True)
        End Function
        Public Sub ManageRowFormulaCreator_Record(ByVal Row As Janus.Windows.GridEX.GridEXRow)
            Answer("row loading", True)
        End Sub
    End Class
End Class
