''' <summary>Jobs A1-A6 and A8 through FrmAttachement.</summary>
Public Class AttachFormTests
    Inherits FormTest

    ''' <summary>
    ''' Column gives the text of sub-item Index for every row, in the rows' current order; comparing
    ''' arrays is order-sensitive, so tests set Sorting first where the order matters.
    ''' </summary>
    Private Function Column(ByVal Index As Integer) As String()
        Return LV.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(Index).Text).ToArray()
    End Function

    <Fact>
    Public Sub WindowOpens()
        Assert.True(Frm.Visible)
        Assert.Equal(1, Part(Of ImageList)(Frm, "ImageList1").Images.Count)
    End Sub

    <Fact>
    Public Sub AddFolderListsEachMdfAndEmptyFolderSaysSo()
        Dim Folder As String = NewFolder("Sales_Data.mdf", "Shop.mdf", "notes.txt")
        ' Of the three files, only the two .mdf ones should become rows; notes.txt is expected to
        ' be skipped.
        AddFolder(Folder)
        LV.Sorting = SortOrder.Ascending
        ' The expectations give a worked case: Sales_Data.mdf lists as database Sales with the log
        ' Sales_Log.Ldf, so a _Data suffix becomes _Log, while Shop.mdf, which has no suffix,
        ' gives Shop and Shop.Ldf.
        Assert.Equal({"Sales", "Shop"}, Column(1))
        Assert.Equal({"Sales_Data.mdf", "Shop.mdf"}, Column(2))
        Assert.Equal({"Sales_Log.Ldf", "Shop.Ldf"}, Column(3))
        Assert.Equal({Folder, Folder}, Column(4))
        Assert.Equal({"", ""}, Column(5))

        ' An empty folder must add no rows, keep the two earlier ones, and produce exactly the one
        ' message text asserted below.
        Dim Texts = AddFolder(NewFolder())
        Assert.Equal({"فايلي يافت نگرديد ."}, Texts)
        Assert.Equal(2, LV.Items.Count)
    End Sub

    <Fact>
    Public Sub RemoveSelectedRenumbersCheckedRowsAndIsDisabledWithoutSelection()
        AddFolder(NewFolder("A.mdf", "B.mdf", "C.mdf"))
        Dim Menu = Part(Of ContextMenuStrip)(Frm, "ContextMenuStrip1")
        Dim Remove = Part(Of ToolStripMenuItem)(Frm, "MRemoveItem")
        ' The menu opens while no row is selected, so Remove must come up disabled; the same check
        ' is repeated after the first row is selected.
        Menu.Show(LV, 1, 1)
        Assert.False(Remove.Enabled)
        Menu.Close()

        For Each Row As ListViewItem In LV.Items
            Row.Checked = True
        Next
        LV.Items(0).Selected = True
        Menu.Show(LV, 1, 1)
        Assert.True(Remove.Enabled)
        Menu.Close()
        ' With all three rows checked and the first one removed, the two rows left are expected to
        ' be renumbered 1 and 2 in column 0.
        Remove.PerformClick()
        Assert.Equal(2, LV.Items.Count)
        Assert.Equal({"1", "2"}, Column(0))
    End Sub

    <Fact>
    Public Sub CheckAllNoneAndInvert()
        AddFolder(NewFolder("A.mdf", "B.mdf"))
        LV.Items(0).Checked = True
        ' Inverting a first-checked, second-unchecked pair must give the opposite pair; the all
        ' and none entries are then checked by count.
        Part(Of ToolStripMenuItem)(Frm, "MReverseItem").PerformClick()
        Assert.Equal({False, True}, LV.Items.Cast(Of ListViewItem).Select(Function(I) I.Checked).ToArray())
        Part(Of ToolStripMenuItem)(Frm, "MAllItem").PerformClick()
        Assert.Equal(2, LV.CheckedItems.Count)
        Part(Of ToolStripMenuItem)(Frm, "MDeAllItem").PerformClick()
        Assert.Equal(0, LV.CheckedItems.Count)
    End Sub

    <Fact>
    Public Sub EditSavesNameAndLdfOfSelectedRow()
        AddFolder(NewFolder("Sales_Data.mdf"))
        LV.Items(0).Selected = True
        Assert.True(Part(Of Button)(Frm, "BtnSave").Enabled)
        Assert.Equal("Sales", Part(Of TextBox)(Frm, "txtDB").Text)
        ' Save should write txtDB into sub-item 1 and txtLDF into sub-item 3 of the selected row,
        ' and produce the single text Edit OK.
        Part(Of TextBox)(Frm, "txtDB").Text = "Stock"
        Part(Of TextBox)(Frm, "txtLDF").Text = "Stock.ldf"
        Assert.Equal({"Edit OK"}, Answer(Sub() Part(Of Button)(Frm, "BtnSave").PerformClick()))
        Assert.Equal("Stock", LV.Items(0).SubItems(1).Text)
        Assert.Equal("Stock.ldf", LV.Items(0).SubItems(3).Text)
    End Sub

    <Fact>
    Public Sub LoginChoiceEnablesMatchingBoxes()
        Dim Login = Part(Of GroupBox)(Frm, "GroupBox2")
        Dim Password = Part(Of TextBox)(Frm, "TxtPassword")
        Assert.False(Login.Enabled)
        Part(Of RadioButton)(Frm, "RDConnectSql").Checked = True
        Assert.True(Login.Enabled)
        Part(Of CheckBox)(Frm, "ChBlankPass").Checked = True
        Assert.False(Password.Enabled)
        Part(Of CheckBox)(Frm, "ChBlankPass").Checked = False
        Assert.True(Password.Enabled)
        Part(Of RadioButton)(Frm, "RDConnectWindows").Checked = True
        Assert.False(Login.Enabled)
    End Sub

    <Fact>
    Public Sub FocusClearsRedOfCheckedRowsAndLeavingHighlightsSelected()
        AddFolder(NewFolder("A.mdf", "B.mdf"))
        LV.Items(0).Checked = True
        LV.Items(0).ForeColor = Drawing.Color.Red
        LV.Items(1).ForeColor = Drawing.Color.Red
        ' On focus, only the checked red row turns black, and the unchecked one stays red. On
        ' losing focus, the selected row is expected to take the HighLight back colour.
        Raise(LV, "OnGotFocus", EventArgs.Empty)
        Assert.Equal(Drawing.Color.Black, LV.Items(0).ForeColor)
        Assert.Equal(Drawing.Color.Red, LV.Items(1).ForeColor)

        LV.Items(1).Selected = True
        Raise(LV, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(Drawing.Color.FromName("HighLight"), LV.Items(1).BackColor)
    End Sub
End Class
