Imports WinCreatorComponent

''' <summary>Jobs W1-W8 through the library's controls on a shown form.</summary>
Public Class ControlTests
    Implements IDisposable

    ''' <summary>
    ''' The host is shown in the constructor so that controls added to it get window handles; the
    ''' focus and context-menu tests need these.
    ''' </summary>
    Private ReadOnly Host As New Form

    Public Sub New()
        Host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub

    Private Function NewList(ByVal DataType As Object, ParamArray Values() As String) As WinCreatorComponent.ListView
        Dim List As New WinCreatorComponent.ListView With {.View = View.Details}
        List.Columns.Add("Quantity of items", 5).Tag = If(DataType Is Nothing, Nothing, New With {DataType})
        For Each Value As String In Values
            List.Items.Add(Value).Tag = Value
        Next
        Host.Controls.Add(List)
        Return List
    End Function

    Private Shared Function Order(ByVal List As WinCreatorComponent.ListView) As String()
        Return List.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToArray()
    End Function

    <Fact>
    Public Sub HeaderClickSortsDescendingThenAlternatesNumericForDataType3()
        ' With DataType 3, the first header click orders the column numerically descending (100,
        ' 10, 9) and the second reverses it to ascending.
        Dim List = NewList(3, "10", "9", "100")
        Raise(List, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"100", "10", "9"}, Order(List))
        Raise(List, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"9", "10", "100"}, Order(List))

        ' Without a DataType the texts compare as strings, so descending gives "9", "100", "10",
        ' because "9" sorts after "1".
        Dim Text = NewList(Nothing, "10", "9", "100")
        Raise(Text, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"9", "100", "10"}, Order(Text))

        Dim Mixed = NewList(3, "10", "none", "9")
        Raise(Mixed, "OnColumnClick", New ColumnClickEventArgs(0))
        Mixed.Items.Add("none").Tag = "none"
        Mixed.Items(1).Text = "1" : Mixed.Items(3).Text = "100"
        Raise(Mixed, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"100", "10", "9", "1"}, Order(Mixed))

        Dim Still = NewList(3, "10", "9", "100")
        ' With AllowSorting off, a header click leaves the insertion order unchanged.
        Still.AllowSorting = False
        Raise(Still, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"10", "9", "100"}, Order(Still))
    End Sub

    <Fact>
    Public Sub ColumnWidthEntryJoinsTheGivenStrip()
        Dim List = NewList(Nothing, "1")
        Dim Filled As New ContextMenuStrip
        Filled.Items.Add("Open")
        ' Assigning a strip that already has items appends a separator and then a Ctrl+W entry;
        ' clicking that entry widens the column past its starting 5 pixels.
        List.ContextMenuStrip = Filled
        Assert.IsType(Of ToolStripSeparator)(Filled.Items(1))
        Dim Entry = CType(Filled.Items(2), ToolStripMenuItem)
        Assert.Equal(Keys.Control Or Keys.W, Entry.ShortcutKeys)
        Entry.PerformClick()
        Assert.True(List.Columns(0).Width > 5)

        ' A strip whose Tag is 0 is left untouched.
        Dim OptOut As New ContextMenuStrip With {.Tag = 0}
        List.ContextMenuStrip = OptOut
        Assert.Equal(0, OptOut.Items.Count)

        Dim Empty As New ContextMenuStrip
        ' An empty strip receives only the entry, with no separator. After "Open" is added later,
        ' showing the menu moves the separator and entry back to the end.
        List.ContextMenuStrip = Empty
        Assert.Single(Empty.Items)
        Empty.Items.Add("Open")
        Empty.Show(List, 1, 1)
        Empty.Close()
        ' Separators map to "-" and other items to Name followed by Text with the entry's text
        ' removed. The entry therefore yields only its name, and "Open" yields its text, since it
        ' has no name.
        Assert.Equal({"Open", "-", "MnuResizeAllColumnHeader"}, Empty.Items.Cast(Of ToolStripItem).Select(Function(I) If(TypeOf I Is ToolStripSeparator, "-", I.Name & I.Text.Replace(Entry.Text, ""))).ToArray())
    End Sub

    <Fact>
    Public Sub TextBoxSelectsOnFocusBreaksLineOnCtrlEnterAndKeepsRightToLeft()
        Dim Box As New UltraTextBox With {.Multiline = True, .Text = "HelloWorld"}
        Host.Controls.Add(Box)
        Raise(Box, "OnGotFocus", EventArgs.Empty)
        ' Gaining focus selects all ten characters of "HelloWorld".
        Assert.Equal(10, Box.SelectionLength)
        Box.SelectionStart = 5
        Dim Key As New KeyEventArgs(Keys.Control Or Keys.Enter)
        ' Ctrl+Enter with the caret at 5 inserts CR LF there and suppresses the key press so
        ' nothing else is typed. The caret lands at 5 + 2 = 7.
        Raise(Box, "OnKeyDown", Key)
        Assert.True(Key.SuppressKeyPress)
        Assert.Equal("Hello" & vbCrLf & "World", Box.Text)
        Assert.Equal(7, Box.SelectionStart)

        ' Setting RightToLeft to No is overridden back to Yes, while the text stays left-aligned.
        Box.RightToLeft = RightToLeft.No
        Assert.Equal(RightToLeft.Yes, Box.RightToLeft)
        Assert.Equal(HorizontalAlignment.Left, Box.TextAlign)
    End Sub

    <Fact>
    Public Sub ComboKeepsRightToLeftEditModeAndLeftAlignment()
        Dim Combo As New UltraComboEditor
        Host.Controls.Add(Combo)
        ' Each of these three settings is reverted: edit mode stays on, alignment goes back to
        ' left and RightToLeft goes back to Yes.
        Combo.AlwaysInEditMode = False
        Combo.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
        Combo.RightToLeft = RightToLeft.No
        Assert.Equal(RightToLeft.Yes, Combo.RightToLeft)
        Assert.True(Combo.AlwaysInEditMode)
        Assert.Equal(Infragistics.Win.HAlign.Left, Combo.Appearance.TextHAlign)
    End Sub

    <Fact>
    Public Sub GroupBoxDragMovesParentAndRestoresHeaderColours()
        Dim Panel As New Panel With {.Location = New Drawing.Point(50, 50), .Size = New Drawing.Size(200, 200)}
        Dim Box As New UltraGroupBox
        Panel.Controls.Add(Box)
        Host.Controls.Add(Panel)
        Box.HeaderAppearance.BackColor = Drawing.Color.Gray
        ' A left press at (10, 5) colours the header blue on white.
        Raise(Box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
        Assert.Equal(Drawing.Color.Blue, Box.HeaderAppearance.BackColor)
        Assert.Equal(Drawing.Color.White, Box.HeaderAppearance.ForeColor)
        ' Moving to (14, 3) shifts the parent panel by the offset from the press, (+4, −2), so
        ' (50, 50) becomes (54, 48). A move with the right button does nothing.
        Raise(Box, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 14, 3, 0))
        Assert.Equal(New Drawing.Point(54, 48), Panel.Location)
        Raise(Box, "OnMouseMove", New MouseEventArgs(MouseButtons.Right, 0, 30, 30, 0))
        Assert.Equal(New Drawing.Point(54, 48), Panel.Location)
        ' Releasing the button restores the gray that was set before the press.
        Raise(Box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 14, 3, 0))
        Assert.Equal(Drawing.Color.Gray, Box.HeaderAppearance.BackColor)

        ' With MovableG off, a press and release leave the header colour unchanged.
        Box.MovableG = False
        Box.HeaderAppearance.BackColor = Drawing.Color.Green
        Raise(Box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
        Raise(Box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
        Assert.Equal(Drawing.Color.Green, Box.HeaderAppearance.BackColor)
    End Sub

    ''' <summary>The ParentObject of a grid: records each call and refuses the one named in Refused.</summary>
    Public Class GridParent
        ''' <summary>
        ''' Names are appended in call order, so the test can check the exact sequence of grid
        ''' callbacks.
        ''' </summary>
        Public ReadOnly Calls As New List(Of String)
        Public Refused As String
        ''' <summary>
        ''' Every callback goes through this method, which records the name and returns False only
        ''' for the name held in Refused.
        ''' </summary>
        Private Function Called(ByVal Name As String) As Boolean
            Calls.Add(Name)
            Return Name <> Refused
        End Function
        Public Function ValidationDataWhenRowWantToAdd(ByVal Row As Object) As Boolean
            Return Called("RowAdd")
        End Function
        Public Sub OperationWhenRowAdded(ByVal sender As Object, ByVal e As EventArgs)
            Called("RowAdded")
        End Sub
        Public Function ValidationDataWhenOneCellFormFocused(ByVal e As Object) As Boolean
            Return Called("CellFocus")
        End Function
        Public Function ValidationDataWhenOneCellBeginEdit(ByVal e As Object) As Boolean
            Return Called("BeginEdit")
        End Function
        Public Function ValidationDataWhenOneCellEndEdit(ByVal e As Object) As Boolean
            Return Called("EndEdit")
        End Function
        Public Function ValidationDataWhenRowEndChanging(ByVal Row As Object) As Boolean
            Return Called("RowEnd")
        End Function
        Public Sub ManageRowFormulaCreator_Record(ByVal Row As Object)
            Called("RowLoading")
        End Sub
    End Class

    ''' <summary>
    ''' The grid gets three columns and one data row. Adding that row triggers the row-loading
    ''' callback before any edit is made.
    ''' </summary>
    Private Function NewGrid(ByVal Parent As GridParent) As WinGridEX
        Dim Grid As New WinGridEX With {.ParentObject = Parent}
        Host.Controls.Add(Grid)
        For Each Name As String In {"A", "B", "C"}
            Grid.Columns.Add(Name, Name)
        Next
        Grid.Rows.Add("1", "2", "3")
        Grid.CurrentCell = Grid(0, 0)
        Return Grid
    End Function

    Private Shared Sub Edit(ByVal Grid As WinGridEX, ByVal Column As Integer, ByVal Row As Integer, ByVal Text As String)
        Grid.CurrentCell = Grid(Column, Row)
        ' BeginEdit returns False when the parent refuses the edit, and then nothing is typed.
        If Grid.BeginEdit(True) Then
            Grid.EditingControl.Text = Text
            Grid.NotifyCurrentCellDirty(True)
        End If
    End Sub

    <Fact>
    Public Sub GridEventsReachParentObjectAndFalseCancels()
        Dim Parent As New GridParent
        Dim Grid = NewGrid(Parent)
        Assert.Contains("RowLoading", Parent.Calls)
        Parent.Calls.Clear()
        Edit(Grid, 1, 0, "20")
        Edit(Grid, 1, 1, "5")
        Grid.CurrentCell = Grid(1, 0)
        ' The calls go: edit row 0, then leaving it ends the edit and the row; then the edit on
        ' row 1, and returning to row 0 ends it and adds row 1. The CellFocus calls made on every
        ' move are filtered out.
        Assert.Equal({"BeginEdit", "EndEdit", "RowEnd", "BeginEdit", "EndEdit", "RowAdd", "RowAdded"}, Parent.Calls.Where(Function(C) C <> "CellFocus"))
        Assert.Equal("5", Grid(1, 1).Value)

        ' When EndEdit is refused, the typed "99" is dropped and the cell keeps "20".
        Parent.Refused = "EndEdit"
        Edit(Grid, 1, 0, "99")
        Grid.CurrentCell = Grid(1, 1)
        Assert.Equal("20", Grid(1, 0).Value)
        ' When RowEnd is refused, the current cell cannot leave row 0.
        Parent.Refused = "RowEnd"
        Edit(Grid, 1, 0, "30")
        Grid.CurrentCell = Grid(1, 1)
        Assert.Equal(0, Grid.CurrentCellAddress.Y)
        Parent.Refused = "BeginEdit"
        Assert.False(Grid.BeginEdit(True))
        ' When CellFocus is refused, MoveCellTo fails and the column stays at 1.
        Parent.Refused = "CellFocus"
        Assert.False(Grid.MoveCellTo(2))
        Assert.Equal(1, Grid.Col)
        ' A format error during commit opens no dialog even though true asks for one when no
        ' handler exists.
        Assert.Empty(Answer(Sub() Raise(Grid, "OnDataError", True, New DataGridViewDataErrorEventArgs(New FormatException(), 0, 0, DataGridViewDataErrorContexts.Commit))))
    End Sub

    <Fact>
    Public Sub MoveHelpersMoveOrAnswerFalse()
        Dim Grid = NewGrid(New GridParent)
        ' MoveCellLast goes to column 2, and moving forward from the last column returns False.
        ' The later calls take a column offset, a column name or a column index, and the unknown
        ' name "X" and index 3 both return False without moving.
        Assert.True(Grid.MoveCellLast())
        Assert.Equal(2, Grid.Col)
        Assert.False(Grid.MoveCellForward())
        Assert.True(Grid.MoveCellBack(Grid))
        Assert.Equal(1, Grid.Col)
        Assert.True(Grid.MoveCellFirst())
        Assert.True(Grid.MoveCellForward(2))
        Assert.Equal(2, Grid.Col)
        Assert.True(Grid.MoveCellTo("B"))
        Assert.Equal(1, Grid.Col)
        Assert.False(Grid.MoveCellTo("X"))
        Assert.True(Grid.MoveCellTo(0))
        Assert.False(Grid.MoveCellTo(3))
        Assert.Equal(0, Grid.Col)
    End Sub

    <Fact>
    Public Sub DataColumnPlusRegistersInItsContainer()
        Dim Components As New ComponentModel.Container
        ' Passing the container to the constructor registers the column as its first component.
        ' The Tag set here is still present when the column is read back from the table.
        Dim Column As New DataColumnPLus(Components) With {.ColumnName = "Price", .Tag = "money"}
        Assert.Same(Column, Components.Components(0))
        Dim Table As New DataTable
        Table.Columns.Add(Column)
        Assert.Equal("money", CType(Table.Columns("Price"), DataColumnPLus).Tag)
    End Sub
End Class
