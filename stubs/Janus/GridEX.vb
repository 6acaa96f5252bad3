' Stands in for Janus.Windows.GridEX (not the vendor's library): the grid on the Windows Forms
' DataGridView, raising the events that WinGridEX handles when the user does the matching thing,
' with Cancel honoured, and the members that WinGridEX calls.

Public Enum RowType
    Record
    TotalRow
End Enum

Public Class GridEXRow
    Public ReadOnly RowType As RowType
    Public Sub New(ByVal Type As RowType)
        RowType = Type
    End Sub
End Class

''' <summary>A column of the grid; Position is its 0-based index.</summary>
Public Class GridEXColumn
    Public ReadOnly Position As Integer
    Public Sub New(ByVal Column As DataGridViewColumn)
        Position = Column.Index
    End Sub
End Class

Public Class GridEXColumnCollection
    Private ReadOnly Grid As DataGridView
    Public Sub New(ByVal Owner As DataGridView)
        Grid = Owner
    End Sub
    Public Function Count() As Integer
        Return Grid.ColumnCount
    End Function
    Public Function Contains(ByVal Key As String) As Boolean
        Return Grid.Columns.Contains(Key)
    End Function
    Default Public ReadOnly Property Item(ByVal Key As String) As GridEXColumn
        Get
            Return New GridEXColumn(Grid.Columns(Key))
        End Get
    End Property
End Class

Public Class GridEXTable
    Public ReadOnly Columns As GridEXColumnCollection
    Public Sub New(ByVal Owner As DataGridView)
        Columns = New GridEXColumnCollection(Owner)
    End Sub
End Class

Public Class CurrentCellChangingEventArgs
    Inherits CancelEventArgs
    ''' <summary>The column the current cell moves to.</summary>
    Public ReadOnly Column As GridEXColumn
    Public Sub New(ByVal Target As GridEXColumn)
        Column = Target
    End Sub
End Class

Public Class EditingCellEventArgs
    Inherits CancelEventArgs
End Class

Public Class UpdatingCellEventArgs
    Inherits CancelEventArgs
    Public ReadOnly Value As Object
    Public Sub New(ByVal NewValue As Object)
        Value = NewValue
    End Sub
End Class

Public Class ErrorEventArgs
    Inherits EventArgs
    Public ReadOnly Exception As Exception
    Public DisplayErrorMessage As Boolean = True
    Public Sub New(ByVal Problem As Exception)
        Exception = Problem
    End Sub
End Class

Public Class RowLoadEventArgs
    Inherits EventArgs
    Public ReadOnly Row As GridEXRow
    Public Sub New(ByVal Loaded As GridEXRow)
        Row = Loaded
    End Sub
End Class

Public Class GridEX
    Inherits DataGridView

    Public Event AddingRecord As CancelEventHandler
    Public Event RecordAdded As EventHandler
    Public Event UpdatingRecord As CancelEventHandler
    Public Event CurrentCellChanging(ByVal sender As Object, ByVal e As CurrentCellChangingEventArgs)
    Public Event EditingCell(ByVal sender As Object, ByVal e As EditingCellEventArgs)
    Public Event UpdatingCell(ByVal sender As Object, ByVal e As UpdatingCellEventArgs)
    Public Event LoadingRow(ByVal sender As Object, ByVal e As RowLoadEventArgs)
    Public Event [Error](ByVal sender As Object, ByVal e As ErrorEventArgs)

    ''' <summary>The row the user is adding (-1 for none), and whether the current row has a changed value.</summary>
    Private AddingIndex As Integer = -1
    Private RowChanged As Boolean

    Public ReadOnly CurrentTable As GridEXTable

    Public Sub New()
        CurrentTable = New GridEXTable(Me)
    End Sub

    ''' <summary>The 0-based current column; setting one out of range, or one that CurrentCellChanging refuses, throws.</summary>
    Public Property Col() As Integer
        Get
            Return CurrentCellAddress.X
        End Get
        Set(ByVal value As Integer)
            If value < 0 OrElse value >= ColumnCount Then Throw New ArgumentOutOfRangeException("Col")
            CurrentCell = Me(value, Math.Max(CurrentCellAddress.Y, 0))
            If CurrentCellAddress.X <> value Then Throw New InvalidOperationException("The current cell did not move.")
        End Set
    End Property

    ''' <summary>
    ''' Every move of the current cell passes here. A move to another column asks CurrentCellChanging;
    ''' leaving a row whose values were edited (an open edit is kept first) asks AddingRecord for a new
    ''' row, else UpdatingRecord.
    ''' Cancel keeps the current cell.
    ''' </summary>
    Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
        If columnIndex >= 0 AndAlso columnIndex <> CurrentCellAddress.X Then
            Dim Args As New CurrentCellChangingEventArgs(New GridEXColumn(Columns(columnIndex)))
            RaiseEvent CurrentCellChanging(Me, Args)
            If Args.Cancel Then Return False
        End If
        If rowIndex <> CurrentCellAddress.Y AndAlso IsCurrentCellInEditMode AndAlso Not EndEdit() Then Return False
        Dim LeavesEditedRow As Boolean = RowChanged AndAlso rowIndex <> CurrentCellAddress.Y
        Dim Adding As Boolean = CurrentCellAddress.Y = AddingIndex
        If LeavesEditedRow Then
            Dim Args As New CancelEventArgs
            If Adding Then
                RaiseEvent AddingRecord(Me, Args)
            Else
                RaiseEvent UpdatingRecord(Me, Args)
            End If
            If Args.Cancel Then Return False
        End If
        If Not MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick) Then Return False
        If LeavesEditedRow Then
            RowChanged = False
            If Adding Then
                AddingIndex = -1
                RaiseEvent RecordAdded(Me, EventArgs.Empty)
            End If
        End If
        Return True
    End Function

    Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
        Dim Args As New EditingCellEventArgs
        RaiseEvent EditingCell(Me, Args)
        e.Cancel = Args.Cancel
        If Not e.Cancel AndAlso Rows(e.RowIndex).IsNewRow Then AddingIndex = e.RowIndex
        MyBase.OnCellBeginEdit(e)
    End Sub

    ''' <summary>Before an edited value is kept; a refused value is dropped and the cell shows its old one.</summary>
    Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
        MyBase.OnCellValidating(e)
        If IsCurrentCellInEditMode AndAlso Not Equals(e.FormattedValue, Me(e.ColumnIndex, e.RowIndex).FormattedValue) Then
            Dim Args As New UpdatingCellEventArgs(e.FormattedValue)
            RaiseEvent UpdatingCell(Me, Args)
            If Args.Cancel Then
                e.Cancel = True
                CancelEdit()
            End If
        End If
    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellEndEdit(e)
        RowChanged = True
    End Sub

    Protected Overrides Sub OnRowsAdded(ByVal e As DataGridViewRowsAddedEventArgs)
        MyBase.OnRowsAdded(e)
        For i As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
            If Not Rows(i).IsNewRow Then RaiseEvent LoadingRow(Me, New RowLoadEventArgs(New GridEXRow(RowType.Record)))
        Next
    End Sub

    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
        Dim Args As New ErrorEventArgs(e.Exception)
        RaiseEvent [Error](Me, Args)
        If Args.DisplayErrorMessage Then MessageBox.Show(e.Exception.Message)
        e.ThrowException = False
    End Sub
End Class
