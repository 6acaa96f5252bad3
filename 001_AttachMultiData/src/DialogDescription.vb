Namespace DialogDescription

    ''' <summary>
    ''' The program's error dialog: the message, then the error detail below it when ShowDetail is
    ''' True.
    ''' </summary>
    Public Class Show
        Public Shared Sub ErrorMsgBox(ByVal ErrorDetail As String, ByVal ShowDetail As Boolean, ByVal Message As String)
            If ShowDetail Then
                Message = Message & vbCrLf & vbCrLf & ErrorDetail
            End If
            MessageBox.Show(Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
    End Class
End Namespace
