Imports System.Reflection

''' <summary>One test for each job the program offers, in the order of the job list.</summary>
Public Class JobTests
    Inherits FormDriver

    <Fact>
    Public Sub StartOpensForm1WithItsMenusAndImages()
        ' The test builds the application object that program start-up would use, through
        ' reflection because its members are not public, so that it checks the main form start-up
        ' creates rather than the base class's own Form.
        Dim application As Type = GetType(TorroTec.Form1).Assembly.GetType("My.MyApplication")
        Dim app As Object = Activator.CreateInstance(application, True)
        ' OnCreateMainForm is what fills MainForm; read before this call, the property would not
        ' yet hold the form.
        application.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim main As TorroTec.Form1 = application.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)

        Assert.Equal("TorneFen Workspace Template Manager", main.Text)
        Assert.Equal({"Login", "Show Templates", "Exit"}, From item As ToolStripItem In main.MenuToolStripMenuItem.DropDownItems Select item.Text)
        Assert.Equal(8, main.ImageList1.Images.Count)
        ' Index 7 holds the secure search folder icon, the key Tree() reports for such nodes.
        Assert.Equal("securesearchfolder", main.ImageList1.Images.Keys(7))
    End Sub

    <Fact>
    Public Sub LoginConnectsAndShowsTheTemplates()
        ' Answer records every modal window it closes or answers, so an empty list means the login
        ' opened no message box.
        Assert.Empty(Login())

        Assert.Equal("Connected to DMSSERVER", Form.ssLabel1.Text)
        Assert.Equal({"ACTIVE", "ARCHIVE"}, From node As TreeNode In Form.tvWorkspaces.Nodes Select node.Text)
    End Sub

    <Fact>
    Public Sub ShowTemplatesListsEachDatabaseWithItsTemplatesAndTheirFolders()
        Login()
        ' Clearing the tree first means the assertion sees only what Show Templates draws, not
        ' what Login already drew.
        Form.tvWorkspaces.Nodes.Clear()

        Form.mnuShowTemplates.PerformClick()

        ' Each line is text, a colon and the image key, indented one space per level; ARCHIVE
        ' holds no templates, so it ends with no children.
        Assert.Equal("ACTIVE:database" & vbLf &
                     " Client Matter Template:workspace" & vbLf &
                     "  Documents:tab" & vbLf &
                     "   Archived documents:searchfolder" & vbLf &
                     "   Correspondence:folder" & vbLf &
                     "    Incoming:folder" & vbLf &
                     "   Recent documents:searchfolder" & vbLf &
                     "  Private:securetab" & vbLf &
                     "   Board papers:securefolder" & vbLf &
                     "ARCHIVE:database" & vbLf, Tree())
    End Sub

    <Fact>
    Public Sub NewTemplateCreatesATemplateWorkspace()
        Login()

        ' The "=" reply types the name into the dialog's first text box; the window stays open, so
        ' the next timer tick presses OK.
        Click("ACTIVE", Form.tsmNewTemplate, "=Employment template", "OK")

        Assert.Equal("workspace", Find("ACTIVE/Employment template").ImageKey)
        ' The workspace is checked in the store file as well as in the tree.
        Assert.Equal("template", StoredWorkspace("ACTIVE", "Employment template").@subtype)
    End Sub

    <Fact>
    Public Sub AddTabAddsATabOnOKAndNothingOnCancel()
        Login()

        Click(Template, Form.tsmWorkspaceAddTab, "=Billing", "OK")
        ' The second add is cancelled, so the store must list exactly the two sample tabs plus
        ' Billing, in that order.
        Click(Template, Form.tsmWorkspaceAddTab, "=Unwanted", "Cancel")

        Assert.Equal("tab", Find(Template & "/Billing").ImageKey)
        Assert.Equal({"Documents", "Private", "Billing"}, From tab In StoredWorkspace("ACTIVE", "Client Matter Template").<tab> Select tab.@name)
    End Sub

    <Fact>
    Public Sub AddDocumentFolderAddsAFolder()
        Login()

        Click(Template, Form.tsmWorkspaceAddDocumentFolder, "=Pleadings", "OK")

        Assert.Equal("folder", Find(Template & "/Pleadings").ImageKey)
        Assert.Single(StoredWorkspace("ACTIVE", "Client Matter Template").<folder>, Function(f) f.@name = "Pleadings")
    End Sub

    <Fact>
    Public Sub AddSearchFolderAddsASearchFolderUnderAFolder()
        Login()

        Click(Template & "/Documents/Correspondence", Form.tsmFolderAddSearchFolder, "=Unread", "OK")

        Assert.Equal("searchfolder", Find(Template & "/Documents/Correspondence/Unread").ImageKey)
        Assert.Single(StoredWorkspace("ACTIVE", "Client Matter Template").<tab>.<folder>.<searchfolder>, Function(f) f.@name = "Unread")
    End Sub

    <Fact>
    Public Sub CopyToADatabaseCopiesTheTemplateWithItsFolders()
        Login()

        ' The copy menu has one sub-item per database, found by its key; "OK" answers the
        ' properties dialog the copy opens.
        Click(Template, Form.tsmWorkspaceCopy.DropDownItems("ARCHIVE"), "OK")

        Assert.Equal({"Documents", "Private"}, From node As TreeNode In Find("ARCHIVE/Copy of Client Matter Template").Nodes Select node.Text)
        Dim folder As XElement = StoredWorkspace("ARCHIVE", "Copy of Client Matter Template").<tab>.<folder>.First()
        ' Name, email prefix, the one property as name=value and the nested folder are compared
        ' together.
        Assert.Equal({"Correspondence", "COR", "Class=LETTER", "Incoming"}, {folder.@name, folder.@emailprefix, folder.<property>.@name & "=" & folder.<property>.@value, folder.<folder>.@name})
    End Sub

    <Fact>
    Public Sub DeleteTemplatePurgesTheWorkspace()
        Login()

        ' "Yes" presses that button on the confirmation box.
        Click(Template, Form.tsmWorkspaceDelete, "Yes")

        ' The store still holds Smith v Jones, but the tree lists only templates, so ACTIVE is
        ' left with no nodes.
        Assert.Empty(Find("ACTIVE").Nodes)
        Assert.Null(StoredWorkspace("ACTIVE", "Client Matter Template"))
    End Sub

    <Fact>
    Public Sub WorkspacePropertiesRenamesTheWorkspace()
        Login()

        Click(Template, Form.tsmWorkspaceProperties, "=Matter Template", "OK")

        ' The node is looked up by position because its name has changed.
        Assert.Equal("Matter Template", Find("ACTIVE").Nodes(0).Text)
        Assert.NotNull(StoredWorkspace("ACTIVE", "Matter Template"))
    End Sub

    <Fact>
    Public Sub DeleteFolderOrTabRemovesItAfterConfirmation()
        Login()

        ' Only the first deletion's message is kept, to check the confirmation text.
        Dim said As List(Of String) = Click(Template & "/Documents/Correspondence/Incoming", Form.tsmFolderDelete, "Yes")
        ' The folder Delete item also removes a tab.
        Click(Template & "/Private", Form.tsmFolderDelete, "Yes")

        Assert.Equal({"Are you sure you want to delete the folder Incoming"}, said)
        Assert.Empty(Find(Template & "/Documents/Correspondence").Nodes)
        Assert.Equal({"Documents"}, From node As TreeNode In Find(Template).Nodes Select node.Text)
        Dim stored As XElement = StoredWorkspace("ACTIVE", "Client Matter Template")
        ' Incoming was the only folder nested inside another folder in the sample.
        Assert.Empty(stored.<tab>.<folder>.<folder>)
        Assert.Single(stored.<tab>)
    End Sub

    <Fact>
    Public Sub FolderPropertiesRenamesAndTheIconFollowsSecurity()
        Login()

        ' "Security inherited" names a check box, which Reply toggles rather than sets, so the
        ' secure Board papers folder becomes an inherited one.
        Click(Template & "/Private/Board papers", Form.tsmFolderProperties, "=Minutes", "Security inherited", "OK")

        Assert.Equal("folder", Find(Template & "/Private/Minutes").ImageKey)
        Dim stored As XElement = StoredWorkspace("ACTIVE", "Client Matter Template").<tab>.<folder>.Single(Function(f) f.@name = "Minutes")
        Assert.Equal("true", stored.@inherited)
    End Sub

    <Fact>
    Public Sub DeleteSearchFolderRemovesIt()
        Login()

        Click(Template & "/Documents/Archived documents", Form.tsmSearchFolderDelete, "Yes")

        Assert.Equal({"Correspondence", "Recent documents"}, From node As TreeNode In Find(Template & "/Documents").Nodes Select node.Text)
        Assert.Single(StoredWorkspace("ACTIVE", "Client Matter Template").<tab>.<searchfolder>)
    End Sub

    <Fact>
    Public Sub SearchFolderPropertiesRenamesAndTheIconFollowsSecurity()
        Login()

        ' Recent documents starts as a plain search folder, so the same toggle here turns it
        ' secure.
        Click(Template & "/Documents/Recent documents", Form.tsmSearchFolderProperties, "=Latest", "Security inherited", "OK")

        Assert.Equal("securesearchfolder", Find(Template & "/Documents/Latest").ImageKey)
    End Sub

    <Fact>
    Public Sub ExitLogsOutAndClosesTheWindow()
        Login()
        ' The session is taken before Exit, because afterwards the form no longer holds the DMS
        ' object to reach it through.
        Dim session As IManage.IManSession = Form.iSession

        Form.mnuExit.PerformClick()

        Assert.False(session.Connected)
        Assert.Null(Form.iDMS)
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutOpensDialog1AndItsButtonClosesIt()
        ' Dialog1 has no message box text, so its title is what Answer records, and "OK" presses
        ' its button.
        Assert.Equal({"About"}, Answer(AddressOf Form.AboutToolStripMenuItem.PerformClick, "OK"))
    End Sub
End Class
