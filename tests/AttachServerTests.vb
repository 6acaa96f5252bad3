''' <summary>Job A7: attaching the checked rows through FrmAttachement to the SQL Server stand-in.</summary>
Public Class AttachServerTests
    Inherits FormTest

    ''' <summary>
    ''' The failed-login test depends on the password in this login string differing from the one it
    ''' types into the form.
    ''' </summary>
    Private ReadOnly Server As New SqlServer.Server(0, "sa:Secret1")

    Public Sub New()
        Server.Start()
        ' The instance is written as host, comma, port, the form SQL Server connection strings use
        ' for an explicit TCP port.
        Part(Of TextBox)(Frm, "txtInstanceName").Text = "127.0.0.1," & Server.Port
        Part(Of RadioButton)(Frm, "RDConnectSql").Checked = True
        Part(Of TextBox)(Frm, "txtUserName").Text = "sa"
        Part(Of TextBox)(Frm, "TxtPassword").Text = "Secret1"
    End Sub

    Private Function Attach() As List(Of String)
        ' Checking every row first makes the connect click attach all listed rows; the result is
        ' the text of each dialog that click opened.
        Part(Of ToolStripMenuItem)(Frm, "MAllItem").PerformClick()
        Return Answer(Sub() Part(Of Button)(Frm, "BtnConnect").PerformClick())
    End Function

    Private Function Row(ByVal Mdf As String) As ListViewItem
        ' Rows are found by the mdf file name in subitem 2; Single fails the test if no row or
        ' more than one row matches.
        Return LV.Items.Cast(Of ListViewItem).Single(Function(I) I.SubItems(2).Text = Mdf)
    End Function

    <Fact>
    Public Sub AttachesEachCheckedRowAndReportsIt()
        Dim Folder As String = NewFolder("Sales_Data.mdf", "Sales_Log.Ldf", "Shop.mdf", "shop_log.ldf", "Solo.mdf", "Gone.mdf")
        AddFolder(Folder)
        ' Gone.mdf is deleted after the folder is listed, so its row exists but its file does not.
        File.Delete(Path.Combine(Folder, "Gone.mdf"))
        ' A single dialog is expected, so per-row results and the missing file appear in the rows
        ' rather than as extra dialogs.
        Assert.Equal({"پايان عمليات"}, Attach())
        For Each Mdf As String In {"Sales_Data.mdf", "Shop.mdf", "Solo.mdf"}
            Assert.Equal("افزوده شد.", Row(Mdf).SubItems(5).Text)
        Next
        ' The log is paired with Shop.mdf despite the different letter case, and entry 1 of the
        ' database's file list holds the log path.
        Assert.EndsWith("shop_log.ldf", Server.Databases("Shop")(1))
        ' Solo.mdf has no log file, so only one file is attached.
        Assert.Single(Server.Databases("Solo"))
        Assert.Equal("فايل mdf معتبر نمي باشد .", Row("Gone.mdf").SubItems(5).Text)
        Assert.Equal(Drawing.Color.Red, Row("Gone.mdf").ForeColor)
        ' The progress bar still ends at 100 even though one row failed.
        Assert.Equal(100, Part(Of ProgressBar)(Frm, "PrgDetail").Value)
    End Sub

    <Fact>
    Public Sub SecondAttachOfSameDatabaseIsRefusedInRed()
        AddFolder(NewFolder("Sales_Data.mdf"))
        Attach()
        Attach()
        Assert.StartsWith("Database 'Sales' already exists.", LV.Items(0).SubItems(5).Text)
        Assert.Equal(Drawing.Color.Red, LV.Items(0).ForeColor)
    End Sub

    <Fact>
    Public Sub FailedLoginShowsErrorDialogAndChangesNoRow()
        AddFolder(NewFolder("Sales_Data.mdf"))
        Part(Of TextBox)(Frm, "TxtPassword").Text = "wrong"
        Dim Texts = Attach()
        Assert.Single(Texts)
        Assert.Contains("Login failed for user 'sa'.", Texts(0))
        Assert.Equal("", LV.Items(0).SubItems(5).Text)

        Part(Of RadioButton)(Frm, "RDConnectWindows").Checked = True
        ' Switching to Windows authentication still ends in exactly one dialog, whose text starts
        ' with the form's own connection-error message.
        Assert.StartsWith("بروز خطا در هنگام اتصال", Attach().Single())
    End Sub

    Public Overrides Sub Dispose()
        ' The server is stopped before the base class disposes the form.
        Server.Stop()
        MyBase.Dispose()
    End Sub
End Class
