' A WinForms ListView that sorts by whichever column header is clicked and adds a column-width
' entry to any context menu strip assigned to it. A column click flips one shared direction field
' and installs a comparer for that column. The comparer reads the column header's Tag to choose
' between a Decimal and a text comparison of the subitem text. Assigning a ContextMenuStrip places
' the entry, which resizes every column to its header width, unless the strip's Tag is numeric
' zero. For a strip that was empty when assigned, the first Opened event moves the entry behind
' any items added since.
Imports System.Windows.Forms
Public Class ListView
    Inherits System.Windows.Forms.ListView
    ''' <summary>
    ''' Read and written through AllowSorting. It defaults to True, so every column click sorts
    ''' until it is switched off.
    ''' </summary>
    Private mAllowSorting As Boolean = True
    ''' <summary>
    ''' There is one direction for the whole control, not one per column. It flips on every click,
    ''' so clicking column 0 (None becomes DEC) and then column 2 sorts column 2 ascending.
    ''' </summary>
    Private SortValue As Sorting = Sorting.None
    Private Enum Sorting
        None
        ASC
        DEC
    End Enum
    ''' <summary>
    ''' Set only when the entry went onto an empty strip. The next Opened event rebuilds the entry
    ''' once and clears the flag.
    ''' </summary>
    Private AddContextMenuAgain As Boolean = False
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

    Public Property AllowSorting() As Boolean
        Get
            Return mAllowSorting
        End Get
        Set(ByVal value As Boolean)
            mAllowSorting = value
        End Set
    End Property

    Private Sub ListView_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles Me.ColumnClick
        ' With sorting off, clicks keep the current sorter and order; an exception while sorting
        ' is swallowed, and takes the sorter away and puts the direction back.
        If mAllowSorting Then
            'Set the ListViewItemSorter property to a new ListViewItemComparer 
            'object. Setting this property immediately sorts the 
            'ListView using the ListViewItemComparer object.
            Dim OldSortValue As Sorting = SortValue
            Try

                ' None is treated like ASC, so the first click on any column sorts descending.
                If SortValue = Sorting.None Or SortValue = Sorting.ASC Then

                    SortValue = Sorting.DEC
                    Me.ListViewItemSorter = New ListViewItemComparerDecending(e.Column)
                Else

                    SortValue = Sorting.ASC
                    Me.ListViewItemSorter = New ListViewItemComparerAccending(e.Column)
                End If

            Catch ex As Exception
                SortValue = OldSortValue
                Me.ListViewItemSorter = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Gives the reverse of the ascending order by running the same comparisons with x and y
    ''' swapped.
    ''' </summary>
    Public Class ListViewItemComparerDecending
        Implements IComparer
        Private col As Integer
        Public Sub New()
            col = 0
        End Sub
        ''' <summary>
        ''' The column index picks both the header whose Tag is inspected and the subitem whose text
        ''' is compared. The parameterless constructor uses column 0.
        ''' </summary>
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub
        ''' <summary>
        ''' Follows the same rules as the ascending Compare but with y first. For example, with
        ''' texts "2" for x and "10" for y in a DataType 3 column, Decimal.Compare(10, 2) returns 1,
        ''' so "10" sorts ahead of "2".
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim Result As Integer
            If CType(y, ListViewItem).ListView.Columns(col).Tag IsNot Nothing Then
                If CType(y, ListViewItem).ListView.Columns(col).Tag.DataType = 3 Then
                    If y.Tag IsNot Nothing And x.Tag IsNot Nothing Then
                        Result = Decimal.Compare(CDec(CType(y, ListViewItem).SubItems(col).Text), CDec(CType(x, ListViewItem).SubItems(col).Text))
                    End If
                Else
                    If y.Tag IsNot Nothing And x.Tag IsNot Nothing Then
                        Result = String.Compare(CType(y, ListViewItem).SubItems(col).Text, CType(x, ListViewItem).SubItems(col).Text)
                    End If
                End If
            Else
                If x.Tag IsNot Nothing And y.Tag IsNot Nothing Then
                    Result = String.Compare(CType(y, ListViewItem).SubItems(col).Text, CType(x, ListViewItem).SubItems(col).Text)
                End If
            End If
            Return Result
        End Function

    End Class
    Public Class ListViewItemComparerAccending
        Implements IComparer
        Private col As Integer
        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        ''' <summary>
        ''' Result stays 0, meaning equal, whenever either item's Tag is Nothing, so such rows get
        ''' no defined place relative to others. A header Tag whose DataType is 3 makes the
        ''' comparison numeric. Any other header Tag, or none, compares the subitem text as strings.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim Result As Integer
            ' The header Tag is read late bound on Object, so any object exposing a DataType
            ' member can drive the choice.
            If CType(x, ListViewItem).ListView.Columns(col).Tag IsNot Nothing Then
                If CType(x, ListViewItem).ListView.Columns(col).Tag.DataType = 3 Then
                    If x.Tag IsNot Nothing And y.Tag IsNot Nothing Then
                        ' A numeric comparison puts "9" before "10", where String.Compare would
                        ' put "10" first. CDec parses the text with the current culture.
                        Result = Decimal.Compare(CDec(CType(x, ListViewItem).SubItems(col).Text), CDec(CType(y, ListViewItem).SubItems(col).Text))
                    End If
                Else
                    If x.Tag IsNot Nothing And y.Tag IsNot Nothing Then
                        Result = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
                    End If
                End If
            Else
                If x.Tag IsNot Nothing And y.Tag IsNot Nothing Then
                    Result = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
                End If
            End If
            Return Result
        End Function

    End Class
    Private MnuResizeAllColumnHeader As ToolStripMenuItem = Nothing
    Private MnuResizeAllColumnHeaderSeprator As ToolStripSeparator = Nothing
    ''' <summary>
    ''' The empty strip that was given the ItemAdded and Opened handlers, so they can be taken off it.
    ''' </summary>
    Private HandledContextMenuStrip As ContextMenuStrip = Nothing
    ''' <summary>
    ''' Runs on each assignment of ContextMenuStrip. With existing items the separator goes first,
    ''' then the entry. An empty strip gets the entry alone and a flag so the first open rebuilds it
    ''' after any items added later. The entry, separator and handlers of an earlier strip leave it.
    ''' </summary>
    Private Sub ListView_ContextMenuStripChanged(sender As Object, e As EventArgs) Handles Me.ContextMenuStripChanged
        ' Handlers are attached only to a strip that was empty when assigned, so only that strip
        ' ever needs them removed.
        If HandledContextMenuStrip IsNot Nothing Then
            RemoveHandler HandledContextMenuStrip.ItemAdded, AddressOf Me.ContextMenuStrip_ItemAdded
            RemoveHandler HandledContextMenuStrip.Opened, AddressOf Me.ContextMenuStrip_Opened
            HandledContextMenuStrip = Nothing
        End If
        If MnuResizeAllColumnHeader IsNot Nothing Then MnuResizeAllColumnHeader.Dispose()
        If MnuResizeAllColumnHeaderSeprator IsNot Nothing Then MnuResizeAllColumnHeaderSeprator.Dispose()
        ' The Tag test reads the newly assigned strip, so the opt-out has to be set before the
        ' strip is assigned.
        If AllowAddToContextMenu() Then
            If Me.ContextMenuStrip IsNot Nothing Then
                MnuResizeAllColumnHeader = RetMnuResizedColumnWidthHeader()
                MnuResizeAllColumnHeaderSeprator = RetMnuSeprator()
                ' A separator is added only when there are existing items to separate the entry
                ' from.
                If Me.ContextMenuStrip.Items.Count > 0 Then
                    Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeaderSeprator)
                    Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeader)
                Else

                    Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeader)
                    AddContextMenuAgain = True
                    ' Opened is what later moves the entry behind items added after this
                    ' assignment.
                    AddHandler Me.ContextMenuStrip.ItemAdded, AddressOf Me.ContextMenuStrip_ItemAdded
                    AddHandler Me.ContextMenuStrip.Opened, AddressOf Me.ContextMenuStrip_Opened
                    HandledContextMenuStrip = Me.ContextMenuStrip
                End If
            End If
        Else
            If MnuResizeAllColumnHeader IsNot Nothing Then
                MnuResizeAllColumnHeader.Dispose()
                MnuResizeAllColumnHeader = Nothing
            End If
            If MnuResizeAllColumnHeaderSeprator IsNot Nothing Then
                MnuResizeAllColumnHeaderSeprator.Dispose()
                MnuResizeAllColumnHeaderSeprator = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' A Tag of 0 or "0" returns False. A Tag of Nothing, "1" or "abc" returns True, and so does
    ''' having no strip at all.
    ''' </summary>
    Private Function AllowAddToContextMenu() As Boolean
        If Me.ContextMenuStrip IsNot Nothing Then
            If IsNumeric(Me.ContextMenuStrip.Tag) Then
                If CInt(Me.ContextMenuStrip.Tag) = 0 Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    Private Function RetMnuResizedColumnWidthHeader() As ToolStripMenuItem
        Dim ConResizeAllColumnHeader As New ToolStripMenuItem
        ConResizeAllColumnHeader.Text = "تنظيم عرض ستون ها "

        ConResizeAllColumnHeader.Name = "MnuResizeAllColumnHeader"
        ' Ctrl+W raises the same Click as choosing the entry, so both resize the columns to their
        ' header width.
        ConResizeAllColumnHeader.ShortcutKeys = Keys.Control Or Keys.W
        ConResizeAllColumnHeader.ShowShortcutKeys = True
        AddHandler ConResizeAllColumnHeader.Click, AddressOf Me.MnuResizeAllColumn_Header_Click
        Return ConResizeAllColumnHeader
    End Function
    Private Function RetMnuSeprator() As ToolStripSeparator
        Dim ConResizeAllColumnHeaderSeprator As New ToolStripSeparator
        ConResizeAllColumnHeaderSeprator.Text = "-"
        ConResizeAllColumnHeaderSeprator.Name = "MnuResizeAllColumnHeaderSeprator"

        Return ConResizeAllColumnHeaderSeprator
    End Function
    Private Sub MnuResizeAllColumn_Content_Click(sender As Object, e As EventArgs)
        AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub
    Private Sub MnuResizeAllColumn_Header_Click(sender As Object, e As EventArgs)
        AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub
    ''' <summary>
    ''' Subscribed only for strips that were empty when assigned, so only those strips ever run this
    ''' check on opening.
    ''' </summary>
    Private Sub ContextMenuStrip_Opened(sender As Object, e As EventArgs)
        If AllowAddToContextMenu() Then
            ' The entry is Nothing only after the not-allowed branch below has cleared it. On an
            ' empty strip the separator is then placed after the entry instead of before it.
            If MnuResizeAllColumnHeader Is Nothing Then
                MnuResizeAllColumnHeader = RetMnuResizedColumnWidthHeader()
                MnuResizeAllColumnHeaderSeprator = RetMnuSeprator()
                If Me.ContextMenuStrip.Items.Count > 0 Then
                    Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeaderSeprator)
                    Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeader)
                Else
                    Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeader)
                    Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeaderSeprator)
                End If

            Else
                ' For example, a strip assigned empty holds only the entry. Code then adds "Copy",
                ' giving entry then Copy. On the first open the entry is disposed, leaving one
                ' item, and separator and entry are appended, giving Copy, separator, entry.
                ' Clearing the flag stops later opens from rebuilding again.
                If AddContextMenuAgain Then
                    AddContextMenuAgain = False
                    MnuResizeAllColumnHeader.Dispose()
                    MnuResizeAllColumnHeaderSeprator.Dispose()
                    MnuResizeAllColumnHeader = RetMnuResizedColumnWidthHeader()
                    MnuResizeAllColumnHeaderSeprator = RetMnuSeprator()
                    If Me.ContextMenuStrip.Items.Count > 0 Then
                        Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeaderSeprator)
                        Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeader)
                    Else
                        Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeader)
                        Me.ContextMenuStrip.Items.Add(MnuResizeAllColumnHeaderSeprator)
                    End If
                    
                End If
                
            End If

        Else
            ' The Tag became numeric zero after assignment. The entry and separator are disposed
            ' and the fields cleared, so a later open with an allowing Tag builds new ones through
            ' the Nothing branch above.
            If MnuResizeAllColumnHeader IsNot Nothing Then
                MnuResizeAllColumnHeader.ShowShortcutKeys = False
                MnuResizeAllColumnHeader.ShortcutKeys = Keys.KeyCode Or Keys.Modifiers
                MnuResizeAllColumnHeader.Dispose()
                MnuResizeAllColumnHeader = Nothing
            End If
            If MnuResizeAllColumnHeaderSeprator IsNot Nothing Then
                MnuResizeAllColumnHeaderSeprator.Dispose()
                MnuResizeAllColumnHeaderSeprator = Nothing
            End If
        End If
    End Sub

    Private Sub ContextMenuStrip_ItemAdded(sender As Object, e As ToolStripItemEventArgs)
    End Sub

End Class
