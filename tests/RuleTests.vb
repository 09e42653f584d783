''' <summary>The rules the jobs rest on: refusals, cancelling, and what a copy keeps.</summary>
Public Class RuleTests
    Inherits FormDriver

    <Fact>
    Public Sub LoginIsRefusedForAnUnknownUserOrAnUnreadableStore()
        Assert.Equal({"Unable to login"}, Login("nobody"))
        ' The store setting is read again at login, so pointing it at a file that does not exist
        ' makes the second attempt fail.
        Environment.SetEnvironmentVariable("DMS_STORE", StorePath & ".missing")
        Assert.Equal({"Unable to login"}, Login())

        ' After both failures there is still no status text and no tree.
        Assert.Equal("", Form.ssLabel1.Text)
        Assert.Empty(Form.tvWorkspaces.Nodes)
    End Sub

    <Fact>
    Public Sub ShowTemplatesAsksForALoginFirst()
        Assert.Equal({"Please login first"}, Answer(AddressOf Form.mnuShowTemplates.PerformClick))
        Login()
        ' A failed login after a good one drops the tree and the session, so Show Templates asks
        ' for a login again.
        Assert.Equal({"Unable to login"}, Login("nobody"))
        Assert.Empty(Form.tvWorkspaces.Nodes)
        Assert.Equal({"Please login first"}, Answer(AddressOf Form.mnuShowTemplates.PerformClick))
    End Sub

    <Fact>
    Public Sub AUserWithoutRightsCanNotCreateOrDeleteTemplatesOrFolders()
        Login("reader")

        ' With no replies, each refusal box is closed and its text recorded; copying is refused
        ' with the same create message.
        Assert.Equal({"The logged in user has Insufficient rights to create a template"}, Click("ACTIVE", Form.tsmNewTemplate))
        Assert.Equal({"The logged in user has Insufficient rights to create a template"}, Click(Template, Form.tsmWorkspaceCopy.DropDownItems("ARCHIVE")))
        Assert.Equal({"The logged in user has Insufficient rights to delete templates"}, Click(Template, Form.tsmWorkspaceDelete))
        Assert.Equal({"The logged in user has Insufficient rights to delete this folder"}, Click(Template & "/Documents/Correspondence", Form.tsmFolderDelete))
        ' Both sample workspaces are still stored, so no refused job changed the file.
        Assert.Equal(2, XDocument.Load(StorePath).Root.<database>.<workspace>.Count())
    End Sub

    <Fact>
    Public Sub CancelInThePropertiesDialogDeletesTheNewTemplateOrCopy()
        Login()

        ' No name is typed; Cancel on the properties dialog must remove the workspace that the job
        ' had already created.
        Click("ACTIVE", Form.tsmNewTemplate, "Cancel")
        Click(Template, Form.tsmWorkspaceCopy.DropDownItems("ARCHIVE"), "Cancel")

        ' Only the two sample workspaces are left, across both databases.
        Assert.Equal({"Client Matter Template", "Smith v Jones"}, From ws In XDocument.Load(StorePath).Root.<database>.<workspace> Select ws.@name)
        Assert.Equal({"Client Matter Template"}, From node As TreeNode In Find("ACTIVE").Nodes Select node.Text)
    End Sub

    <Fact>
    Public Sub ACopyKeepsOnlyFieldsWithAnEnabledLookupOfTheSameIDInTheTarget()
        Login()

        Click(Template, Form.tsmWorkspaceCopy.DropDownItems("ARCHIVE"), "OK")

        ' A field the copy dropped has no attribute, so Attribute gives Nothing and ?. passes that
        ' through as the expected Nothing.
        Dim copy As XElement = StoredWorkspace("ARCHIVE", "Copy of Client Matter Template")
        ' 2 (M002) is in the target only under another Custom1; 3 is disabled there; 5 only begins the
        ' same (TAXATION); 6 is missing.
        Assert.Equal({"ACME", Nothing, Nothing, "CORP", Nothing, Nothing, "LON", "FLOOR1"},
                     From field In {1, 2, 3, 4, 5, 6, 29, 30} Select copy.Attribute("imProfileCustom" & field)?.Value)
    End Sub

    <Fact>
    Public Sub ACopyKeepsOnlyTheACLsWhoseUserOrGroupIsInTheTarget()
        Login()

        Click(Template, Form.tsmWorkspaceCopy.DropDownItems("ARCHIVE"), "OK")

        Dim tabs As List(Of XElement) = StoredWorkspace("ARCHIVE", "Copy of Client Matter Template").<tab>.ToList()
        ' The Documents tab inherits its security; Private keeps ACLs of its own.
        Assert.Equal({"true", "false"}, From tab In tabs Select tab.@inherited)
        ' Each ACL's first attribute is user or group, holding the principal's name; principals
        ' not found in ARCHIVE are dropped, leaving these two.
        Assert.Equal({"user admin imRightAll", "group Partners imRightReadWrite"},
                     From acl In tabs(1).<acl> Select acl.Attributes().First().Name.LocalName & " " & acl.Attributes().First().Value & " " & acl.@right)
        ' Since Private still has ACLs of its own, its node keeps the secure tab icon in the copy.
        Assert.Equal("securetab", Find("ARCHIVE/Copy of Client Matter Template/Private").ImageKey)
    End Sub

    <Fact>
    Public Sub ACopiedSearchFolderSearchesTheTargetWithinTheCopy()
        Login()

        Click(Template, Form.tsmWorkspaceCopy.DropDownItems("ARCHIVE"), "OK")

        Dim copy As XElement = StoredWorkspace("ARCHIVE", "Copy of Client Matter Template")
        Dim folders As List(Of XElement) = copy.<tab>.<searchfolder>.ToList()
        Assert.Equal({"ARCHIVE"}, From db In folders(0).<database> Select db.@name)
        ' The container ID parameter is the copy's own id, which limits the search to the copy;
        ' the ACME condition is kept.
        Assert.Equal({"imProfileContainerID=" & copy.@id, "imProfileCustom1=ACME"}, From p In folders(0).<param> Select p.@attribute & "=" & p.@value)
        ' The second search folder also searches ARCHIVE, not ACTIVE.
        Assert.Equal({"ARCHIVE"}, From db In folders(1).<database> Select db.@name)
    End Sub
End Class
