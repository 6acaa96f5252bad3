Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the designer's Friend controls of a form or control, and answers the modal dialogs that
''' a click opens, as a user would press their OK button.
''' </summary>
Public Module UI
    Public Function Part(Of T)(ByVal Owner As Object, ByVal Name As String) As T
        Return CType(Owner.GetType().GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Owner), T)
    End Function

    ''' <summary>Runs Act; returns the text of each modal dialog it opened, after pressing OK on it.</summary>
    Public Function Answer(ByVal Act As Action) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Tick As New Timer With {.Interval = 100}
        AddHandler Tick.Tick, Sub()
                                  For Each Dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList()
                                      Dim Field = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                      Texts.Add(If(Field Is Nothing, Dialog.Text, CStr(Field.GetValue(Dialog))))
                                      Dialog.AcceptButton.PerformClick()
                                  Next
                              End Sub
        Tick.Start()
        Try
            Act()
        Finally
            Tick.Dispose()
        End Try
        Return Texts
    End Function

    ''' <summary>Calls a control's protected On... method, as Windows Forms does when the event happens.</summary>
    Public Sub Raise(ByVal Target As Control, ByVal OnEvent As String, ParamArray Args() As Object)
        Target.GetType().GetMethod(OnEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Sub

    Public Function NewFolder(ParamArray Files() As String) As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        For Each Name As String In Files
            File.WriteAllText(Path.Combine(Folder, Name), "")
        Next
        Return Folder
    End Function
End Module

''' <summary>A FrmAttachement as the program opens it, closed after each test.</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Frm As New AttachMultiData.FrmAttachement
    Protected ReadOnly LV As ListView

    Public Sub New()
        Frm.Show()
        LV = Part(Of ListView)(Frm, "LVData")
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Frm.Dispose()
    End Sub

    Protected Function AddFolder(ByVal Folder As String) As List(Of String)
        Part(Of FolderBrowserDialog)(Frm, "FolderBrowserDialog1").SelectedPath = Folder
        'The first dialog answered is the folder dialog itself.
        Return Answer(Sub() Part(Of ToolStripMenuItem)(Frm, "MAddFolder").PerformClick()).Skip(1).ToList()
    End Function
End Class
