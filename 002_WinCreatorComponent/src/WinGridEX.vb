' Turns a Janus GridEX into a grid whose editing decisions belong to ParentObject. Every add,
' cell-change, begin-edit, end-edit and row-update event asks a late-bound method on that object
' and cancels when it does not return True. Loading rows passes Record and TotalRow rows to it for
' formula handling. ParentObject must be assigned before the grid raises these events, because
' only LoadingRow catches the resulting failure. The MoveCell functions set Col and report through
' their Boolean result whether the assignment threw.
Imports System.ComponentModel


Public Class WinGridEX
    Public Property ParentObject() As Object
        Get
            Return mParentObject
        End Get
        Set(ByVal value As Object)
            mParentObject = value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Object, so the validation and formula calls below are resolved by name at run time.
    ''' A parent lacking one of those methods fails only when that event fires.
    ''' </summary>
    Private mParentObject As Object

    Private Sub WinGridEX_AddingRecord(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.AddingRecord
        ' Cancel is the inverse of the parent's answer, so only an explicit True lets the new
        ' record be added.
        If mParentObject.ValidationDataWhenRowWantToAdd(Me.CurrentRow) = True Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub WinGridEX_RecordAdded(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RecordAdded
        mParentObject.OperationWhenRowAdded(sender, e)
    End Sub


    Private Sub WinGridEX_CurrentCellChanging(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.CurrentCellChangingEventArgs) Handles Me.CurrentCellChanging
        ' A change without a target column is not sent to the parent, and Cancel keeps whatever
        ' value the grid supplied.
        If e.Column Is Nothing Then Exit Sub
        If mParentObject.ValidationDataWhenOneCellFormFocused(e) = True Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub WinGridEX_EditingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) Handles Me.EditingCell
        If mParentObject.ValidationDataWhenOneCellBeginEdit(e) = True Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub
    Private Sub WinGridEX_Error(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ErrorEventArgs) Handles Me.Error
        ' Grid errors are not shown to the user as a message.
        e.DisplayErrorMessage = False
    End Sub

    Private Sub WinGridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles Me.UpdatingCell
        If mParentObject.ValidationDataWhenOneCellEndEdit(e) = True Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub WinGridEX_UpdatingRecord(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.UpdatingRecord
        If mParentObject.ValidationDataWhenRowEndChanging(Me.CurrentRow) = True Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Only Record and TotalRow rows reach the parent, and other row types load unchanged. Any
    ''' exception, including an unset ParentObject, is swallowed so that row loading continues.
    ''' </summary>
    Private Sub WinGridEX_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles Me.LoadingRow
        Try
            If e.Row.RowType = Janus.Windows.GridEX.RowType.Record Then
                mParentObject.ManageRowFormulaCreator_Record(e.Row)
            ElseIf e.Row.RowType = Janus.Windows.GridEX.RowType.TotalRow Then
                mParentObject.ManageRowFormulaCreator_TotalRow(e.Row)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function MoveCellForward(Optional ByVal StepForward As Integer = 1) As Boolean
        Try
            ' The column index is shifted relative to its current value, for example from 2 to 3
            ' with the default step. An assignment that throws yields False.
            Me.Col += StepForward
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MoveCellBack(ByVal WinGridEX1 As WinGridEX, Optional ByVal StepBack As Integer = 1) As Boolean
        Try
            Me.Col -= StepBack
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MoveCellFirst() As Boolean
        Try
            Me.Col = 0
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MoveCellLast() As Boolean
        Try
            ' The last index is one less than the column count, so a table with 5 columns moves to
            ' index 4. A missing CurrentTable throws and gives False.
            Me.Col = Me.CurrentTable.Columns.Count() - 1
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MoveCellTo(ByVal ClmName As String) As Boolean
        Try
            ' An unknown column name leaves the current cell where it is and falls through to
            ' return False.
            If Me.CurrentTable.Columns.Contains(ClmName) Then
                Me.Col = Me.CurrentTable.Columns(ClmName).Position
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    Public Function MoveCellTo(ByVal ClmIndex As Integer) As Boolean
        Try
            ' No range check is made here, so the result depends only on whether the Col
            ' assignment throws.
            Me.Col = ClmIndex
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function
End Class
