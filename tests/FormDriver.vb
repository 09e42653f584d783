Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does, on its own copy of stubs/dms.xml (the setting DMS_STORE), signed in
''' as DMS_USER: right-clicks a node, clicks a menu item, answers the dialogs and message boxes.
''' </summary>
Public MustInherit Class FormDriver
    Implements IDisposable

    ' The sample store's template workspace, as the tree shows it.
    Protected Const Template As String = "ACTIVE/Client Matter Template"

    Protected ReadOnly Form As New TorroTec.Form1
    Protected ReadOnly StorePath As String = IO.Path.GetTempFileName()
    ' Form1 reads workspace.xml from the program's folder; under dotnet test that is the test host's.
    Private ReadOnly WorkspaceXml As String = IO.Path.Combine(Application.StartupPath, "workspace.xml")

    Protected Sub New()
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dms.xml"), StorePath, True)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "workspace.xml"), WorkspaceXml, True)
        Environment.SetEnvironmentVariable("DMS_STORE", StorePath)
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        IO.File.Delete(StorePath)
        IO.File.Delete(WorkspaceXml)
    End Sub

    ''' <summary>Menu > Login as that user; returns what the message boxes said.</summary>
    Protected Function Login(Optional ByVal user As String = "admin") As List(Of String)
        Environment.SetEnvironmentVariable("DMS_USER", user)
        Return Answer(AddressOf Form.mnuLogin.PerformClick)
    End Function

    ''' <summary>Right-clicks the node at that path (names joined by "/") and clicks the item.</summary>
    Protected Function Click(ByVal path As String, ByVal item As ToolStripItem, ByVal ParamArray replies As String()) As List(Of String)
        Dim node As TreeNode = Find(path)
        node.EnsureVisible()
        Dim mouseDown As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        mouseDown.Invoke(Form.tvWorkspaces, {New MouseEventArgs(MouseButtons.Right, 1, node.Bounds.X + 2, node.Bounds.Y + 2, 0)})
        Assert.Same(node, Form.tvWorkspaces.SelectedNode)
        Return Answer(AddressOf item.PerformClick, replies)
    End Function

    ''' <summary>
    ''' Runs the action and answers each modal window it opens with the next replies: "=text" types into
    ''' its first text box, a check box's text ticks or clears it, a button's text presses it; a window
    ''' with no reply left is closed. Returns what each window said (a message box's text, else its title).
    ''' </summary>
    Protected Function Answer(ByVal action As Action, ByVal ParamArray replies As String()) As List(Of String)
        Dim said As New List(Of String)
        Dim pending As New Queue(Of String)(replies)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub() Reply(said, pending)
            timer.Start()
            action()
        End Using
        Return said
    End Function

    Private Shared Sub Reply(ByVal said As List(Of String), ByVal pending As Queue(Of String))
        Dim window As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
        If window Is Nothing Then Return
        Dim reply As String = If(pending.Count > 0, pending.Dequeue(), "")
        Dim controls As List(Of Control) = Descendants(window).ToList()
        If reply.StartsWith("=") Then
            controls.OfType(Of TextBox)().First().Text = reply.Substring(1)
            Return
        End If
        Dim target As Control = controls.FirstOrDefault(Function(c) c.Text.Replace("&", "") = reply)
        If TypeOf target Is CheckBox Then
            DirectCast(target, CheckBox).Checked = Not DirectCast(target, CheckBox).Checked
            Return
        End If
        Dim text As FieldInfo = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        said.Add(If(text Is Nothing, window.Text, text.GetValue(window)))
        If TypeOf target Is Button Then DirectCast(target, Button).PerformClick() Else window.Close()
    End Sub

    Private Shared Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    Protected Function Find(ByVal path As String) As TreeNode
        Dim node As TreeNode = Nothing
        Dim nodes As TreeNodeCollection = Form.tvWorkspaces.Nodes
        For Each name As String In path.Split("/"c)
            node = nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name)
            nodes = node.Nodes
        Next
        Return node
    End Function

    ''' <summary>The tree as text: a line a node, indented by depth, with its image key.</summary>
    Protected Function Tree(Optional ByVal nodes As TreeNodeCollection = Nothing, Optional ByVal indent As String = "") As String
        Return String.Concat(From n In If(nodes, Form.tvWorkspaces.Nodes).Cast(Of TreeNode)()
                             Select indent & n.Text & ":" & n.ImageKey & vbLf & Tree(n.Nodes, indent & " "))
    End Function

    ''' <summary>The workspace of that name in that database, as the store file holds it now.</summary>
    Protected Function StoredWorkspace(ByVal database As String, ByVal name As String) As XElement
        Return XDocument.Load(StorePath).Root.<database>.Single(Function(d) d.@name = database).<workspace>.SingleOrDefault(Function(w) w.@name = name)
    End Function
End Class
