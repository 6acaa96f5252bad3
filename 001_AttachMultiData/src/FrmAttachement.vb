' Attaches batches of SQL Server data files to a chosen server instance from a Windows Forms list.
' Adding a folder turns each .mdf in it into a list row holding a database name, the data file
' name, a guessed log file name, the folder and a status cell; rows can be edited, checked,
' unchecked and removed. On connect, the selected authentication mode becomes a connection string
' to master, which is opened once as a test. Then, for each checked row, the data and log files
' are checked and sp_attach_db runs with both files or with the data file alone. Helpers return a
' ResultBack with a flag and a message instead of throwing, and each outcome is written into that
' row's status cell.
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.SqlClient


Public Class FrmAttachement
    ''' <summary>
    ''' Authentication choices produced by SelectConnection and turned into connection strings by
    ''' CreateConnection; NoneConnection yields an empty string.
    ''' </summary>
    Public Enum SqlConnectionMode
        SqlAuthenticationWithPass = 0
        SqlAuthenticationWithOutPass = 1
        WindowsOnly = 2
        NoneConnection = 3
    End Enum
    Dim SoftwareName As String = "DabirKhaneh"
    Dim MdfFile As String = "DabirKhaneh_Data.MDF"
    Dim LdfFile As String = "DabirKhaneh_Log.LDF"
    Dim STCM As SqlConnectionMode
    ''' <summary>
    ''' Outcome carrier: Result starts False, and Obj holds either an error message or, from
    ''' ValidationLDFFile, the log file name that was actually found.
    ''' </summary>
    Public Class ResultBack
        Public Result As Boolean = False
        Public Obj As String
    End Class

    Public Property GetSetCM() As SqlConnectionMode
        Get
            Return STCM
        End Get
        Set(ByVal value As SqlConnectionMode)
            STCM = value
        End Set
    End Property

    ''' <summary>
    ''' Looks through the MUICache value names, which are executable paths, for one whose data
    ''' equals SoftName. It returns that executable's folder plus "\Database". If the key is missing,
    ''' OpenSubKey returns Nothing and the exception is swallowed, so the result stays "C:\".
    ''' </summary>
    Private Function GetSoftwareInstallation(ByVal SoftName As String) As String
        ' Stays "C:\" if nothing matches or if any registry call throws.
        Dim InstallationPath As String = "C:\"
        Try
            Using MUICache As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\ShellNoRoam\MUICache")
                Dim val() As String = MUICache.GetValueNames

                Dim Strvalue As Object
                For i As Integer = 0 To val.Length - 1
                    Strvalue = MUICache.GetValue(val(i))
                    If TypeOf (Strvalue) Is String Then
                        If Trim(CType(Strvalue, String)) = SoftName Then
                            ' Value names are full executable paths, so cutting off
                            ' "<SoftName>.exe" leaves its folder.
                            InstallationPath = RetDirectory(val(i), SoftName & ".exe") & "\Database"
                            Exit For
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception

        End Try
        Return InstallationPath
    End Function

    ''' <summary>
    ''' Cuts FileName's length plus one separator off the end of Path by count alone and does not
    ''' check that Path really ends with FileName. For example, "C:\App\Prog.exe" (15) with
    ''' "Prog.exe" (8) keeps 15-8-1 = 6 chars, "C:\App". It returns "" when Path is not longer than
    ''' FileName, when either is empty, or on any error.
    ''' </summary>
    Public Function RetDirectory(ByVal Path As String, ByVal FileName As String) As String
        Try
            Path = Trim(Path)
            FileName = Trim(FileName)
            If Len(Path) > Len(FileName) And Len(Path) > 0 And Len(FileName) > 0 Then
                Path = New String(CType(Path, Char()), 0, Path.Length - FileName.Length - 1)
                Return Path
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs sp_attach_db with the data and log files under DbName and reports failure through
    ''' ResultBack.Obj as the exception message instead of rethrowing.
    ''' </summary>
    Private Function AttacheDatabase(ByVal ConnectionString As String, ByVal Path As String, ByVal MdfFile As String, ByVal LdfFile As String, ByVal DbName As String) As ResultBack
        Dim result As New ResultBack
        Dim mobjSqlConnection As New SqlClient.SqlConnection
        Dim mobjSqlCommand As New SqlClient.SqlCommand
        Try
            With mobjSqlConnection
                .ConnectionString = ConnectionString
            End With

            mobjSqlCommand.Connection = mobjSqlConnection
            mobjSqlCommand.CommandType = CommandType.StoredProcedure

            mobjSqlCommand.CommandText = "sp_attach_db"
            mobjSqlCommand.Parameters.Add("@dbname", SqlDbType.VarChar, 50)
            mobjSqlCommand.Parameters.Add("@filename1", SqlDbType.NVarChar, 260)
            mobjSqlCommand.Parameters.Add("@filename2", SqlDbType.NVarChar, 260)
            mobjSqlCommand.Parameters.Item("@dbname").Value = DbName
            ' File paths are built as folder + "\" + name, so Path must not end with a backslash
            ' or the separator is doubled.
            mobjSqlCommand.Parameters.Item("@filename1").Value = Path & "\" & MdfFile
            mobjSqlCommand.Parameters.Item("@filename2").Value = Path & "\" & LdfFile
            mobjSqlConnection.Open()
            mobjSqlCommand.ExecuteNonQuery()
            mobjSqlConnection.Close()
            result.Result = True
        Catch ex As Exception
            result.Result = False
            result.Obj = ex.Message
        Finally
            ' Covers failures after Open succeeded; the Close inside Try only runs on success.
            If mobjSqlConnection.State = ConnectionState.Open Then
                mobjSqlConnection.Close()
            End If
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Same as AttacheDatabase, but only the data file is passed to sp_attach_db and no log file is
    ''' named.
    ''' </summary>
    Private Function AttacheDatabaseWithOutLDFFile(ByVal ConnectionString As String, ByVal Path As String, ByVal MdfFile As String, ByVal DbName As String) As ResultBack
        Dim result As New ResultBack
        Dim mobjSqlConnection As New SqlClient.SqlConnection
        Dim mobjSqlCommand As New SqlClient.SqlCommand
        Try
            With mobjSqlConnection
                .ConnectionString = ConnectionString
            End With

            mobjSqlCommand.Connection = mobjSqlConnection
            mobjSqlCommand.CommandType = CommandType.StoredProcedure

            mobjSqlCommand.CommandText = "sp_attach_db"
            mobjSqlCommand.Parameters.Add("@dbname", SqlDbType.VarChar, 50)
            mobjSqlCommand.Parameters.Add("@filename1", SqlDbType.NVarChar, 260)

            mobjSqlCommand.Parameters.Item("@dbname").Value = DbName
            mobjSqlCommand.Parameters.Item("@filename1").Value = Path & "\" & MdfFile

            mobjSqlConnection.Open()
            mobjSqlCommand.ExecuteNonQuery()
            mobjSqlConnection.Close()
            result.Result = True
        Catch ex As Exception
            result.Result = False
            result.Obj = ex.Message
        Finally
            If mobjSqlConnection.State = ConnectionState.Open Then
                mobjSqlConnection.Close()
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Walks backwards collecting characters until the last backslash, for example "D:\Db\A.mdf"
    ''' gives "A.mdf". A path with no backslash is returned whole, and "" gives "".
    ''' </summary>
    Private Function GetFileNameFromPath(ByVal Path As String) As String
        Dim FileName As String = ""
        For i As Integer = (Path.Length - 1) To 0 Step -1
            If New String(CType(Path, Char()), i, 1) = "\" Then
                Return FileName
            Else
                FileName = New String(CType(Path, Char()), i, 1) & FileName
            End If
        Next
        Return FileName
    End Function
    ''' <summary>
    ''' Returns everything before the last backslash, for example "D:\Db\A.mdf" gives "D:\Db". It
    ''' returns "" when there is no backslash.
    ''' </summary>
    Private Function GetPathOnlyFromPath(ByVal Path As String) As String
        For i As Integer = (Path.Length - 1) To 0 Step -1
            If New String(CType(Path, Char()), i, 1) = "\" Then
                Return New String(CType(Path, Char()), 0, i)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Opens and closes a connection once to prove the string works. On any failure it shows the
    ''' error dialog and returns False, which stops BtnConnect before any row is touched.
    ''' </summary>
    Private Function ValidationConnection(ByVal ConnectionString As String) As Boolean
        Dim mobjSqlConnection As New SqlClient.SqlConnection
        Try
            With mobjSqlConnection
                .ConnectionString = ConnectionString
                .Open()
                .Close()
            End With
            Return True
        Catch ex As Exception
            DialogDescription.Show.ErrorMsgBox(Err.Number & Err.Description, True, "بروز خطا در هنگام اتصال به پايگاه اطلاعاتي. روش اتصال خود را مجددا بررسي نماييد.")
            Return False
        Finally
            If mobjSqlConnection.State = ConnectionState.Open Then
                mobjSqlConnection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The Windows radio button takes priority. Under SQL authentication the blank-password box
    ''' picks between the two SQL modes, and with neither radio checked the result is
    ''' NoneConnection.
    ''' </summary>
    Private Function SelectConnection() As SqlConnectionMode
        If RDConnectWindows.Checked Then
            Return SqlConnectionMode.WindowsOnly
        ElseIf RDConnectSql.Checked Then
            If ChBlankPass.Checked Then
                Return SqlConnectionMode.SqlAuthenticationWithOutPass
            Else
                Return SqlConnectionMode.SqlAuthenticationWithPass
            End If
        Else
            Return SqlConnectionMode.NoneConnection
        End If

    End Function
    ''' <summary>
    ''' Every mode targets the master catalog, since the databases being attached do not exist yet.
    ''' Instance and user names are inserted as typed.
    ''' </summary>
    Private Function CreateConnection(ByVal CM As SqlConnectionMode) As String
        Select Case CM
            Case SqlConnectionMode.SqlAuthenticationWithPass
                ' The password is wrapped in double quotes with inner quotes doubled, so
                ' characters such as ';' stay inside the value: ab"c;d becomes "ab""c;d".
                Return _
                "Data Source=" & _
                txtInstanceName.Text & _
                ";Initial Catalog=master;Persist Security Info=True;User ID=" & _
                txtUserName.Text & _
                ";Password=" & _
                """" & TxtPassword.Text.Replace("""", """""") & """"
            Case SqlConnectionMode.SqlAuthenticationWithOutPass
                Return _
                "Data Source=" & _
                txtInstanceName.Text & _
                ";Initial Catalog=master;Persist Security Info=True;User ID=" & _
                txtUserName.Text
            Case SqlConnectionMode.WindowsOnly
                Return _
                "Data Source=" & _
                txtInstanceName.Text & _
                ";Initial Catalog=master;Integrated Security=True"
            ' An empty string makes the later Open throw, so ValidationConnection reports the
            ' missing choice as a connection error.
            Case SqlConnectionMode.NoneConnection
                Return ""
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Checks only that folder\MdfFile exists. If File.Exists throws, Result keeps its default
    ''' False and Obj gets the message.
    ''' </summary>
    Private Function ValidationMDFFile(ByVal path As String, ByVal MdfFile As String, ByVal LdfFile As String) As ResultBack
        Dim result As New ResultBack
        Try
            If Not System.IO.File.Exists(path & "\" & MdfFile) Then
                result.Obj = "فايل mdf معتبر نمي باشد ."
                result.Result = False
                ' Exit Try jumps past the Result = True line, so Result stays False.
                Exit Try
            End If
            result.Result = True
        Catch ex As Exception
            result.Obj = ex.Message
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Tries the given log name first and then a "_log.ldf" variant, and on success puts the name
    ''' that exists into Obj for the attach call.
    ''' </summary>
    Private Function ValidationLDFFile(ByVal path As String, ByVal MdfFile As String, ByVal LdfFile As String) As ResultBack
        Dim result As New ResultBack
        Dim LdfFileTemp As String
        Try
            If Not System.IO.File.Exists(path & "\" & LdfFile) Then
                ' The name is lowercased and every ".ldf" is removed before the suffix is added,
                ' so "Sales.Ldf" becomes "sales_log.ldf".
                LdfFileTemp = LdfFile.ToLower.Replace(".ldf", "") & "_log.ldf"
                If Not System.IO.File.Exists(path & "\" & LdfFileTemp) Then

                    result.Obj = "فايل ldf معتبر نمي باشد ."
                    result.Result = False
                    Exit Try
                Else
                    result.Obj = LdfFileTemp
                End If
            Else
                result.Obj = LdfFile
            End If
            result.Result = True
        Catch ex As Exception
            result.Obj = ex.Message
        End Try
        Return result
    End Function
    Private Sub BtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpen.Click

    End Sub

    Private Sub RDConnectWindows_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RDConnectWindows.CheckedChanged
        If RDConnectWindows.Checked Then
            GroupBox2.Enabled = False
        Else
            GroupBox2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds and tests the connection once, then processes checked rows in order: data file check,
    ''' log file check, then attach with both files or with the data file only. Column 5 receives
    ''' the success text or the error message, and failed rows turn red.
    ''' </summary>
    Private Sub BtnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConnect.Click
        Dim ConnectionString As String = CreateConnection(SelectConnection)
        If ValidationConnection(ConnectionString) = False Then
            Exit Sub
        End If
        Dim result As ResultBack
        For i As Integer = 0 To LVData.CheckedItems.Count - 1
            result = ValidationMDFFile(LVData.CheckedItems(i).SubItems(4).Text, LVData.CheckedItems(i).SubItems(2).Text, LVData.CheckedItems(i).SubItems(3).Text)
            If result.Result Then
                ' Reached only when the data file exists; result is then replaced by the log
                ' check.
                result = ValidationLDFFile(LVData.CheckedItems(i).SubItems(4).Text, LVData.CheckedItems(i).SubItems(2).Text, LVData.CheckedItems(i).SubItems(3).Text)
                If result.Result Then
                    LVData.CheckedItems(i).Tag = 1
                    ' result.Obj here is the log file name resolved by ValidationLDFFile, which
                    ' may differ from the row's column 3.
                    result = AttacheDatabase(ConnectionString, _
                    LVData.CheckedItems(i).SubItems(4).Text, LVData.CheckedItems(i).SubItems(2).Text, result.Obj, LVData.CheckedItems(i).SubItems(1).Text)
                    If result.Result Then
                        LVData.CheckedItems(i).Tag = 1
                        LVData.CheckedItems(i).SubItems(5).Text = "افزوده شد."
                    Else
                        LVData.CheckedItems(i).Tag = 0
                        LVData.CheckedItems(i).SubItems(5).Text = result.Obj
                        LVData.CheckedItems(i).ForeColor = Drawing.Color.Red
                    End If
                Else
                    LVData.CheckedItems(i).Tag = 1
                    ' When no log file is found under either name, the attach is still attempted
                    ' with the data file alone.
                    result = AttacheDatabaseWithOutLDFFile(ConnectionString, _
                    LVData.CheckedItems(i).SubItems(4).Text, LVData.CheckedItems(i).SubItems(2).Text, LVData.CheckedItems(i).SubItems(1).Text)
                    If result.Result Then
                        LVData.CheckedItems(i).Tag = 1
                        LVData.CheckedItems(i).SubItems(5).Text = "افزوده شد."
                    Else
                        LVData.CheckedItems(i).Tag = 0
                        LVData.CheckedItems(i).SubItems(5).Text = result.Obj
                        LVData.CheckedItems(i).ForeColor = Drawing.Color.Red
                    End If
                End If
            Else
                LVData.CheckedItems(i).Tag = 0
                LVData.CheckedItems(i).SubItems(5).Text = result.Obj
                LVData.CheckedItems(i).ForeColor = Drawing.Color.Red
            End If
            ' Integer division yields a percentage, so with 3 checked rows the bar shows 33, 66
            ' and then 100.
            PrgDetail.Value = ((i + 1) * 100) \ LVData.CheckedItems.Count
        Next
        ' Shown even when no rows were checked and the loop did not run.
        MessageBox.Show("پايان عمليات")

    End Sub

    Private Sub ChBlankPass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChBlankPass.CheckedChanged
        ' Matches SqlAuthenticationWithOutPass, where no password is put in the connection string.
        If ChBlankPass.Checked Then
            TxtPassword.Enabled = False
        Else
            TxtPassword.Enabled = True
        End If
    End Sub

    Private Sub FrmAttachement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Columns per row: 0 row number, 1 database name, 2 data file name, 3 log file name, 4 folder,
    ''' 5 status. BtnConnect reads them by these indexes.
    ''' </summary>
    Private Sub MAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAddFolder.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim FilePath As String = FolderBrowserDialog1.SelectedPath
            Dim files() As String = Directory.GetFiles(FilePath, "*.mdf", SearchOption.TopDirectoryOnly)
            If (files.Length > 0) Then
                ' Numbering continues from the checked-item count, not the total row count, the
                ' same count that ResetLVRow uses.
                Dim RowNumber As Integer = LVData.CheckedItems.Count
                Dim Item As ListViewItem
                Dim DBName As String = ""
                Dim FInfo As FileInfo
                Dim HasDataSuffix As Boolean = False
                For Each File As String In files
                    HasDataSuffix = False
                    RowNumber = RowNumber + 1
                    FInfo = New System.IO.FileInfo(File)
                    Item = New ListViewItem
                    Item.Text = RowNumber
                    DBName = FInfo.Name
                    ' The length tests keep Substring in range. A name of exactly ".mdf" is left
                    ' as it is.
                    If DBName.Length > 4 Then
                        If DBName.Substring(DBName.Length - 4, 4).ToLower = ".mdf" Then
                            DBName = DBName.Substring(0, DBName.Length - 4)
                        End If
                    End If
                    ' "Sales_Data.MDF" gives database "Sales" with log "Sales_Log.Ldf", while
                    ' "Stock.mdf" gives "Stock" with "Stock.Ldf".
                    If DBName.Length > 5 Then
                        If DBName.Substring(DBName.Length - 5, 5).ToLower = "_data" Then
                            DBName = DBName.Substring(0, DBName.Length - 5)
                            HasDataSuffix = True
                        End If
                    End If
                    Item.SubItems.Add(DBName)
                    Item.SubItems.Add(FInfo.Name)
                    If HasDataSuffix Then
                        Item.SubItems.Add(DBName & "_Log.Ldf")
                    Else
                        Item.SubItems.Add(DBName & ".Ldf")
                    End If

                    Item.SubItems.Add(FInfo.DirectoryName)
                    Item.SubItems.Add("")
                    Item.StateImageIndex = 0
                    LVData.Items.Add(Item)
                Next
            Else
                MessageBox.Show("فايلي يافت نگرديد .")
            End If
        End If

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Removal is offered only when at least one row is selected.
        If LVData.SelectedItems.Count = 0 Then
            MRemoveItem.Enabled = False
        Else
            MRemoveItem.Enabled = True
        End If

    End Sub

    Private Sub MRemoveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MRemoveItem.Click
        If LVData.SelectedItems.Count > 0 Then
            For Each TmpItem As ListViewItem In LVData.SelectedItems
                TmpItem.Remove()
            Next
            ' Renumbers the remaining rows after the removal.
            ResetLVRow()
        End If

    End Sub

    ''' <summary>
    ''' Resets checked rows to normal colors, which also clears the red marking left by a failed
    ''' attach.
    ''' </summary>
    Private Sub LVData_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVData.GotFocus
        For i As Integer = 0 To LVData.CheckedItems.Count - 1
            LVData.CheckedItems(i).BackColor = Drawing.Color.FromName("Window")
            LVData.CheckedItems(i).ForeColor = Drawing.Color.Black
        Next
    End Sub

    ''' <summary>
    ''' Paints selected rows in highlight colors so the selection stays visible while the list is
    ''' unfocused.
    ''' </summary>
    Private Sub LVData_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVData.LostFocus
        For i As Integer = 0 To LVData.SelectedItems.Count - 1
            LVData.SelectedItems(i).BackColor = Drawing.Color.FromName("HighLight")
            LVData.SelectedItems(i).ForeColor = Drawing.Color.FromName("Window")
        Next
    End Sub
    ''' <summary>
    ''' Only checked rows are renumbered, 1 to N in their order in the list.
    ''' </summary>
    Private Sub ResetLVRow()
        For i As Integer = 1 To LVData.CheckedItems.Count
            LVData.CheckedItems(i - 1).Text = i
        Next
    End Sub

    ''' <summary>
    ''' Loads the first selected row's database name (column 1) and log name (column 3) into the
    ''' edit box, or clears and disables it when nothing is selected.
    ''' </summary>
    Private Sub LVData_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVData.SelectedIndexChanged
        If LVData.SelectedItems.Count > 0 Then
            txtDB.Text = LVData.SelectedItems(0).SubItems(1).Text
            txtLDF.Text = LVData.SelectedItems(0).SubItems(3).Text
            GBEdit.Enabled = True
            BtnSave.Enabled = True
        Else
            GBEdit.Enabled = False
            BtnSave.Enabled = False
            txtDB.Text = ""
            txtLDF.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Writes the edited names back into the first selected row, and BtnConnect later uses them as
    ''' the attach name and the log file name.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If LVData.SelectedItems.Count > 0 Then
            LVData.SelectedItems(0).SubItems(1).Text = txtDB.Text
            LVData.SelectedItems(0).SubItems(3).Text = txtLDF.Text
            MessageBox.Show("Edit OK")
        End If
    End Sub

    Private Sub MAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAllItem.Click
        ' Check-all, uncheck-all and invert, here and below, do nothing unless the list shows
        ' checkboxes.
        If LVData.CheckBoxes Then
            For i As Integer = 0 To LVData.Items.Count - 1
                LVData.Items(i).Checked = True
            Next
        End If
    End Sub

    Private Sub MDeAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDeAllItem.Click
        If LVData.CheckBoxes Then
            For i As Integer = 0 To LVData.Items.Count - 1
                LVData.Items(i).Checked = False
            Next
        End If
    End Sub

    Private Sub MReverseItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MReverseItem.Click
        If LVData.CheckBoxes Then
            For i As Integer = 0 To LVData.Items.Count - 1
                LVData.Items(i).Checked = Not LVData.Items(i).Checked
            Next
        End If
    End Sub
End Class
