' Lets a user log in to an iManage DMS and manage workspaces whose subtype is "template". It lists
' them in a tree under one node per database, and creates, copies, deletes and edits them and
' their tabs, document folders and search folders. IMLogin fills iDMS and iSession, which the
' other handlers use, and sets bolLoggedIn, which ShowTemplates checks before drawing anything.
' Each tree node's Name holds an object ID (database nodes use "LEVEL1_" plus the name), and
' handlers pass it to GetObjectByID; the node's context menu decides which handlers can reach it.
' Most actions run an IMANEXT command: fill a ContextItems, Initialize, Execute, then read
' "IManExt.Refresh" and "IManExt.NewFolderObject" back from the same collection.
Option Compare Text

Imports IManage

Namespace TorroTec
Public Class Form1


    ''' <summary>
    ''' Both references are set only by IMLogin and cleared by IMLogout; the handlers below
    ''' dereference them directly, so they assume a successful login has already happened.
    ''' </summary>
    Public iDMS As ManDMS
    Public iSession As IManSession
    ''' <summary>
    ''' True only between a successful IMLogin and the next IMLogout; ShowTemplates refuses to draw
    ''' while it is False.
    ''' </summary>
    Public bolLoggedIn As Boolean = False

    ''' <summary>
    ''' Success is judged by the first session in iDMS.Sessions being Connected after the login
    ''' dialog command runs; the status label shows the server name on success and is blanked on
    ''' either failure path.
    ''' </summary>
    Private Function IMLogin() As Boolean

        ' Logging out first drops any earlier session, closes the old DMS object and empties the
        ' tree, so a repeated login starts from a clean state.
        IMLogout()

        iDMS = New ManDMS()

        Dim iLogin As IMANEXTLib.LoginCmd = New IMANEXTLib.LoginCmd
        Dim ccol As IMANEXTLib.ContextItems = New IMANEXTLib.ContextItems

        ' The login command is given the new DMS object under the "IManDMS" key, and the session
        ' it opens is read back from iDMS.Sessions afterwards.
        ccol.Add("IManDMS", iDMS)

        iLogin.Initialize(ccol)
        iLogin.Execute()

        ' No session at all and a session that is not connected lead to the same message, an empty
        ' status label and bolLoggedIn left False.
        If iDMS.Sessions.Count > 0 Then
            ' The Sessions collection is indexed from 1 here, and only the first session is ever
            ' used.
            iSession = iDMS.Sessions.ItemByIndex(1)

            If iSession.Connected = False Then

                MsgBox("Unable to login")
                ssLabel1.Text = ""
                Return False
            Else
                ssLabel1.Text = "Connected to " & iSession.ServerName
                bolLoggedIn = True
                Return True
            End If

        Else
            MsgBox("Unable to login")
            ssLabel1.Text = ""
            Return False
        End If

    End Function


    ''' <summary>
    ''' When no session exists the Try block does nothing, which lets IMLogin call this before any
    ''' login has happened.
    ''' </summary>
    Private Sub IMLogout()
        Try
            ' Logout errors are only printed, and both references, the logged-in flag and the tree are
            ' cleared either way.
            If Not iSession Is Nothing Then
                iSession.Logout()
                ' The DMS object is closed only when a session existed, since iDMS is only created
                ' together with a login attempt.
                iDMS.Close()
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        iSession = Nothing
        iDMS = Nothing
        bolLoggedIn = False
        ' Nodes hold object IDs from the old session, so they are removed rather than left
        ' pointing at a closed connection.
        tvWorkspaces.Nodes.Clear()
    End Sub

    Private Sub mnuLogin_Click(sender As System.Object, e As System.EventArgs) Handles mnuLogin.Click
        ' The tree is drawn only when the login succeeded; on failure IMLogin has already shown
        ' its message.
        If IMLogin() Then
            ShowTemplates()
        End If
    End Sub

    Private Sub mnuExit_Click(sender As System.Object, e As System.EventArgs) Handles mnuExit.Click
        ' The session is ended before the window closes so the server login is not left open.
        IMLogout()
        Me.Close()
    End Sub

    Private Sub mnuShowTemplates_Click(sender As System.Object, e As System.EventArgs) Handles mnuShowTemplates.Click
        ShowTemplates()

    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree each time: first one top-level node per session database plus one
    ''' "copy to" menu item per database, then each template workspace from SearchTemplates under
    ''' its database node, with its tabs and folders filled in by DisplayFolders.
    ''' </summary>
    Private Sub ShowTemplates()

        If bolLoggedIn = False Then
            MsgBox("Please login first", vbOKOnly, "Template Manager")
            Exit Sub
        End If

        Dim iNode As TreeNode
        Dim iNodeCol() As TreeNode
        Dim iDB As IManage.IManDatabase

        tvWorkspaces.Nodes.Clear()
        tvWorkspaces.Sort()
        tvWorkspaces.ImageList = ImageList1

        ' Emptied before the loop so repeated refreshes do not duplicate the copy-target items.
        tsmWorkspaceCopy.DropDownItems.Clear()

        'Add Database nodes
        For Each iDB In iSession.Databases

            iNode = tvWorkspaces.Nodes.Add("LEVEL1_" & iDB.Name, iDB.Name, "database", "database")
            iNode.ContextMenuStrip = cmsDatabase

            ' The item's Name is the database name; CopyTemplate_Click reads sender.Name to choose
            ' the destination database, so the two must stay equal.
            Dim tsmItem As New ToolStripMenuItem
            tsmItem.Name = iDB.Name
            tsmItem.Text = iDB.Name
            ' The handler is attached at run time because these items do not exist until the
            ' databases are listed.
            AddHandler tsmItem.Click, AddressOf CopyTemplate_Click

            tsmWorkspaceCopy.DropDownItems.Add(tsmItem)
        Next

        Dim iWSCol As IManage.IManFolders = SearchTemplates()
        Dim iWS As IManWorkspace

        For Each iWS In iWSCol

            iWS.Refresh()

            ' Only top-level nodes are searched, matching the key built above; a workspace in
            ' database "DB1" looks for "LEVEL1_DB1".
            iNodeCol = tvWorkspaces.Nodes.Find("LEVEL1_" & iWS.Database.Name, False)


            ' A workspace whose database got no node in the first loop gets a plain node here,
            ' without an image or context menu.
            If iNodeCol.Length = 0 Then
                iNode = tvWorkspaces.Nodes.Add("LEVEL1_" & iWS.Database.Name, iWS.Database.Name)

            Else
                iNode = iNodeCol(0)

            End If

            If Not iNode Is Nothing Then
                ' The workspace ObjectID becomes the node key so the workspace menu handlers can
                ' resolve it with GetObjectByID.
                Dim iTemp As TreeNode = iNode.Nodes.Add(iWS.ObjectID, iWS.Name, "workspace", "workspace")
                iTemp.ContextMenuStrip = cmsWorkspace

                DisplayFolders(iWS, iTemp)
                iNode.Expand()
            End If

        Next


    End Sub

    ''' <summary>
    ''' Recursive: for a workspace it first adds a node per tab and recurses into each, then for any
    ''' folder adds nodes for document folders (recursing) and search folders (not recursing). Other
    ''' subfolder types are not shown. The image key gets a "secure" prefix when the object's
    ''' Security.Inherited is False, e.g. a tab with its own ACL shows "securetab".
    ''' </summary>
    Private Sub DisplayFolders(iFolder As IManage.IManFolder, parentnode As TreeNode)
        Dim iChildFolder As IManFolder
        Dim iTempNode As TreeNode

        'Look for Tabs
        If iFolder.ObjectType.ObjectType = imObjectType.imTypeWorkspace Then
            ' This narrowing assignment from IManFolder to IManWorkspace compiles only with Option
            ' Strict off; it runs only after the object type was checked to be a workspace.
            Dim iWS As IManWorkspace = iFolder
            Dim iTab As IManTab
            For Each iTab In iWS.Tabs
                iTempNode = parentnode.Nodes.Add(iTab.ObjectID, iTab.Name)

                If iTab.Security.Inherited Then
                    iTempNode.ImageKey = "tab"
                    iTempNode.SelectedImageKey = "tab"
                Else
                    iTempNode.ImageKey = "securetab"
                    iTempNode.SelectedImageKey = "securetab"
                End If
                ' Tabs share the cmsFolder menu with document folders, so
                ' tsmFolderProperties_Click has to tell them apart by image key.
                DisplayFolders(iTab, iTempNode)
                iTempNode.ContextMenuStrip = cmsFolder
            Next
        End If

        For Each iChildFolder In iFolder.SubFolders

            Select Case iChildFolder.ObjectType.ObjectType
                Case imObjectType.imTypeDocumentFolder
                    iTempNode = parentnode.Nodes.Add(iChildFolder.ObjectID, iChildFolder.Name)
                    If iChildFolder.Security.Inherited Then
                        iTempNode.ImageKey = "folder"
                        iTempNode.SelectedImageKey = "folder"
                    Else
                        iTempNode.ImageKey = "securefolder"
                        iTempNode.SelectedImageKey = "securefolder"
                    End If
                    DisplayFolders(iChildFolder, iTempNode)
                    iTempNode.ContextMenuStrip = cmsFolder
                ' Search folders are leaves in the tree: their contents are not listed.
                Case imObjectType.imTypeDocumentSearchFolder
                    iTempNode = parentnode.Nodes.Add(iChildFolder.ObjectID, iChildFolder.Name)
                    If iChildFolder.Security.Inherited Then
                        iTempNode.ImageKey = "searchfolder"
                        iTempNode.SelectedImageKey = "searchfolder"
                    Else
                        iTempNode.ImageKey = "securesearchfolder"
                        iTempNode.SelectedImageKey = "securesearchfolder"
                    End If
                    iTempNode.ContextMenuStrip = cmsSearchFolder
            End Select


        Next


    End Sub
    ''' <summary>
    ''' Builds a workspace search for folder subtype "template" across the names of every session
    ''' database, with empty profile parameters, and returns the resulting folder collection.
    ''' </summary>
    Private Function SearchTemplates() As IManage.IManFolders
        Dim iParams As IManProfileSearchParameters = iDMS.CreateProfileSearchParameters
        Dim iSearch As IManWorkspaceSearchParameters = iDMS.CreateWorkspaceSearchParameters

        iSearch.Add(imFolderAttributeID.imFolderSubtype, "template")

        Dim strList As ManStrings = New ManStrings
        Dim iDB As IManDatabase
        For Each iDB In iSession.Databases
            strList.Add(iDB.Name)
        Next

        Dim iTemplates As IManFolders = iSession.SearchWorkspaces(strList, iParams, iSearch)
        Debug.Print(iTemplates.Count)

        ' Assigning to the function name sets the return value; the Nothing assignments after it
        ' only release the local references.
        SearchTemplates = iTemplates
        iTemplates = Nothing
        strList = Nothing
        iParams = Nothing
        iSearch = Nothing

    End Function

    ''' <summary>
    ''' Runs the properties dialog on the selected workspace and copies the possibly renamed name
    ''' back to the node only when the dialog reports a change.
    ''' </summary>
    Private Sub tsmWorkspaceProperties_Click(sender As System.Object, e As System.EventArgs) Handles tsmWorkspaceProperties.Click

        Dim iWS As IManage.IManWorkspace

        iWS = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iWS Is Nothing Then
            If IManProperties(iWS) Then
                tvWorkspaces.SelectedNode.Text = iWS.Name
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the "IManExt.Refresh" value the properties command leaves in the context collection,
    ''' which callers treat as "the object changed, redraw the node".
    ''' </summary>
    Private Function IManProperties(iFolder As IManage.IManFolder) As Boolean
        Dim iProp As IMANEXT2Lib.IManPropertiesCmd = New IMANEXT2Lib.IManPropertiesCmd
        Dim ccol As IMANEXTLib.ContextItems = New IMANEXTLib.ContextItems

        ccol.Add("SelectedFolderObject", iFolder)

        iProp.Initialize(ccol)

        iProp.Execute()

        Return ccol.Item("IManExt.Refresh")
    End Function
    ''' <summary>
    ''' A right click does not select a TreeView node by itself; selecting the node under the
    ''' pointer on every mouse down makes all context menu handlers, which read SelectedNode, act on
    ''' the clicked node. A click on empty space sets SelectedNode to Nothing.
    ''' </summary>
    Private Sub tvWorkspaces_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tvWorkspaces.MouseDown
        Dim ht As TreeViewHitTestInfo = tvWorkspaces.HitTest(e.Location)
        tvWorkspaces.SelectedNode = ht.Node

    End Sub

    ''' <summary>
    ''' Used for both document folders and tabs, because both carry cmsFolder. After the dialog the
    ''' image is recomputed since security may have changed; a node whose key was "folder" or
    ''' "securefolder" stays a folder, and any other key is treated as a tab.
    ''' </summary>
    Private Sub tsmFolderProperties_Click(sender As System.Object, e As System.EventArgs) Handles tsmFolderProperties.Click

        Dim iFolder As IManage.IManFolder
        iFolder = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iFolder Is Nothing Then
            If IManProperties(iFolder) Then
                tvWorkspaces.SelectedNode.Text = iFolder.Name
            End If
            ' Or evaluates both sides, and with Option Compare Text the key comparison ignores
            ' case.
            If tvWorkspaces.SelectedNode.ImageKey = "folder" Or tvWorkspaces.SelectedNode.ImageKey = "securefolder" Then
                If iFolder.Security.Inherited Then
                    tvWorkspaces.SelectedNode.ImageKey = "folder"
                    tvWorkspaces.SelectedNode.SelectedImageKey = "folder"
                Else
                    tvWorkspaces.SelectedNode.ImageKey = "securefolder"
                    tvWorkspaces.SelectedNode.SelectedImageKey = "securefolder"
                End If


            Else
                If iFolder.Security.Inherited Then
                    tvWorkspaces.SelectedNode.ImageKey = "tab"
                    tvWorkspaces.SelectedNode.SelectedImageKey = "tab"
                Else
                    tvWorkspaces.SelectedNode.ImageKey = "securetab"
                    tvWorkspaces.SelectedNode.SelectedImageKey = "securetab"
                End If
            End If
        End If

    End Sub

    Private Sub tsmFolderDelete_Click(sender As System.Object, e As System.EventArgs) Handles tsmFolderDelete.Click
        DeleteFolder()
    End Sub
    ''' <summary>
    ''' Shared by the document folder and search folder menus: checks the remove right, asks for
    ''' confirmation, removes the folder from its parent's SubFolders and only then removes the tree
    ''' node.
    ''' </summary>
    Private Sub DeleteFolder()
        Dim iFolder As IManage.IManFolder
        iFolder = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iFolder Is Nothing Then
            If iFolder.IsOperationAllowed(IManFolderOp.imRemoveThisFolderOp) Then


                If MsgBox("Are you sure you want to delete the folder " & iFolder.Name, vbYesNo, "Delete Folder") = vbYes Then
                    ' The remove right is checked again after the confirmation box; if it fails
                    ' now, nothing happens and no message is shown.
                    If iFolder.IsOperationAllowed(IManFolderOp.imRemoveThisFolderOp) Then
                        Try
                            Dim iParent As IManage.IManFolder = iFolder.Parent
                            iParent.SubFolders.RemoveByObject(iFolder)
                            ' If the server removal throws, this line is skipped, so the node
                            ' stays in the tree.
                            tvWorkspaces.SelectedNode.Remove()
                        Catch ex As Exception
                            Debug.Print(ex.Message)

                        End Try
                    End If
                End If
            Else
                MsgBox("The logged in user has Insufficient rights to delete this folder")
            End If
        End If
    End Sub

    Private Sub tsmSearchFolderDelete_Click(sender As System.Object, e As System.EventArgs) Handles tsmSearchFolderDelete.Click
        DeleteFolder()
    End Sub

    Private Sub tsmWorkspaceAddDocumentFolder_Click(sender As System.Object, e As System.EventArgs) Handles tsmWorkspaceAddDocumentFolder.Click
        ' The selected node is a workspace here, and GetObjectByID resolves it to the workspace,
        ' which the folder handler then uses as the parent folder.
        tsmFolderAddFolder_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Runs the new document folder command on the selected object and, when a folder comes back,
    ''' appends a node for it under the selection with the folder image and cmsFolder menu.
    ''' </summary>
    Private Sub tsmFolderAddFolder_Click(sender As System.Object, e As System.EventArgs) Handles tsmFolderAddFolder.Click
        Dim iFolder As IManage.IManFolder
        iFolder = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iFolder Is Nothing Then
            Try
                Dim iNewFolder As IManFolder = AddDocumentFolder(iFolder)
                If Not iNewFolder Is Nothing Then
                    Dim iNode As TreeNode = tvWorkspaces.SelectedNode.Nodes.Add(iNewFolder.ObjectID, iNewFolder.Name)

                    If iNewFolder.Security.Inherited Then
                        iNode.ImageKey = "folder"
                        iNode.SelectedImageKey = "folder"
                    Else
                        iNode.ImageKey = "securefolder"
                        iNode.SelectedImageKey = "securefolder"
                    End If
                    iNode.ContextMenuStrip = cmsFolder
                    ' The parent is the selected node, so expanding it makes the new child
                    ' visible.
                    iNode.Parent.Expand()
                End If
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try


        End If
    End Sub

    ''' <summary>
    ''' AddTab, AddDocumentFolder and AddSearchFolder share one pattern: pass the parent under
    ''' "SelectedFolderObject", execute the dialog, and return "IManExt.NewFolderObject" only when
    ''' "IManExt.Refresh" is true; Nothing tells the caller nothing was created.
    ''' </summary>
    Private Function AddTab(iFolder As IManage.IManFolder) As IManage.IManFolder
        Dim iCmd As IMANEXT2Lib.NewIManTabCmd = New IMANEXT2Lib.NewIManTabCmd
        Dim ccol As IMANEXTLib.ContextItems = New IMANEXTLib.ContextItems

        ccol.Add("SelectedFolderObject", iFolder)

        iCmd.Initialize(ccol)
        iCmd.Execute()

        If ccol.Item("IManExt.Refresh") Then
            Return ccol.Item("IManExt.NewFolderObject")

        Else
            Return Nothing
        End If
    End Function
    Private Function AddDocumentFolder(iFolder As IManage.IManFolder) As IManage.IManFolder
        Dim iCmd As IMANEXT2Lib.NewIManDocumentFolderCmd = New IMANEXT2Lib.NewIManDocumentFolderCmd
        Dim ccol As IMANEXTLib.ContextItems = New IMANEXTLib.ContextItems

        ccol.Add("SelectedFolderObject", iFolder)

        iCmd.Initialize(ccol)
        iCmd.Execute()

        If ccol.Item("IManExt.Refresh") Then
            ' The result is set through the function name, so the cleanup lines below still run
            ' before returning.
            AddDocumentFolder = ccol.Item("IManExt.NewFolderObject")
        Else
            AddDocumentFolder = Nothing
        End If
        iCmd = Nothing
        ccol = Nothing
    End Function

    Private Function AddSearchFolder(iFolder As IManage.IManFolder) As IManage.IManFolder
        Dim iCmd As IMANEXT2Lib.NewIManDocumentSearchFolderCmd = New IMANEXT2Lib.NewIManDocumentSearchFolderCmd
        Dim ccol As IMANEXTLib.ContextItems = New IMANEXTLib.ContextItems

        ccol.Add("SelectedFolderObject", iFolder)

        iCmd.Initialize(ccol)
        iCmd.Execute()

        If ccol.Item("IManExt.Refresh") Then
            Return ccol.Item("IManExt.NewFolderObject")
        Else
            Return Nothing
        End If
    End Function

    Private Sub tsmWorkspaceAddSearchFolder_Click(sender As System.Object, e As System.EventArgs) Handles tsmWorkspaceAddSearchFolder.Click
        tsmFolderAddSearchFolder_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same flow as adding a document folder, but the new node gets search folder images and the
    ''' cmsSearchFolder menu.
    ''' </summary>
    Private Sub tsmFolderAddSearchFolder_Click(sender As System.Object, e As System.EventArgs) Handles tsmFolderAddSearchFolder.Click
        Dim iFolder As IManage.IManFolder
        iFolder = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iFolder Is Nothing Then

            Try
                Dim iNewFolder As IManFolder = AddSearchFolder(iFolder)
                If Not iNewFolder Is Nothing Then
                    Dim iNode As TreeNode = tvWorkspaces.SelectedNode.Nodes.Add(iNewFolder.ObjectID, iNewFolder.Name)

                    If iNewFolder.Security.Inherited Then
                        iNode.ImageKey = "searchfolder"
                        iNode.SelectedImageKey = "searchfolder"
                    Else
                        iNode.ImageKey = "securesearchfolder"
                        iNode.SelectedImageKey = "securesearchfolder"
                    End If
                    iNode.ContextMenuStrip = cmsSearchFolder
                    iNode.Parent.Expand()
                End If
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' New tabs get tab images and the cmsFolder menu, matching how DisplayFolders draws tabs.
    ''' </summary>
    Private Sub tsmWorkspaceAddTab_Click(sender As System.Object, e As System.EventArgs) Handles tsmWorkspaceAddTab.Click

        Dim iFolder As IManage.IManFolder
        iFolder = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iFolder Is Nothing Then
            Try
                Dim iNewFolder As IManFolder = AddTab(iFolder)
                If Not iNewFolder Is Nothing Then
                    Dim iNode As TreeNode = tvWorkspaces.SelectedNode.Nodes.Add(iNewFolder.ObjectID, iNewFolder.Name)

                    If iNewFolder.Security.Inherited Then
                        iNode.ImageKey = "tab"
                        iNode.SelectedImageKey = "tab"
                    Else
                        iNode.ImageKey = "securetab"
                        iNode.SelectedImageKey = "securetab"
                    End If
                    iNode.ContextMenuStrip = cmsFolder
                    iNode.Parent.Expand()
                End If
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' The icon is recomputed whether or not the dialog reported a change, so a security change is
    ''' reflected even without a rename.
    ''' </summary>
    Private Sub tsmSearchFolderProperties_Click(sender As System.Object, e As System.EventArgs) Handles tsmSearchFolderProperties.Click
        Dim iFolder As IManage.IManFolder
        iFolder = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iFolder Is Nothing Then
            If IManProperties(iFolder) Then
                tvWorkspaces.SelectedNode.Text = iFolder.Name
            End If
            If iFolder.Security.Inherited Then
                tvWorkspaces.SelectedNode.ImageKey = "searchfolder"
                tvWorkspaces.SelectedNode.SelectedImageKey = "searchfolder"
            Else
                tvWorkspaces.SelectedNode.ImageKey = "securesearchfolder"
                tvWorkspaces.SelectedNode.SelectedImageKey = "securesearchfolder"
            End If

        End If
    End Sub

    Private Sub tsmNewTemplate_Click(sender As System.Object, e As System.EventArgs) Handles tsmNewTemplate.Click

        ' Database nodes were added with the database name as their Text, which is what the lookup
        ' by name relies on.
        Dim iDB As IManage.IManDatabase = iSession.Databases.ItemByName(tvWorkspaces.SelectedNode.Text)
        If Not iDB Is Nothing Then
            AddNewTemplate(iDB)


        End If
    End Sub

    ''' <summary>
    ''' Creates a workspace through the new-workspace dialog command, with the session and
    ''' destination database in context, then stamps subtype "template" on it and redraws the whole
    ''' tree.
    ''' </summary>
    Private Sub AddNewTemplateCmd(iDB As IManage.IManDatabase)
        Dim iCmd As IMANEXT2Lib.IManNewWorkspaceCmd = New IMANEXT2Lib.IManNewWorkspaceCmd
        Dim ccol As IMANEXTLib.ContextItems = New IMANEXTLib.ContextItems
        Dim iNewWS As IManage.IManWorkspace = Nothing

        ccol.Add("SelectedIManSession", iSession)
        ' UnknownWrapper makes the COM interop layer pass the database as a plain IUnknown.
        ccol.Add("IManDestinationObject", New System.Runtime.InteropServices.UnknownWrapper(iDB))

        iCmd.Initialize(ccol)
        iCmd.Execute()

        If ccol.Item("IManExt.Refresh") Then
            iNewWS = ccol.Item("IManExt.NewFolderObject")
        End If

        'UPdate the subtype
        If Not iNewWS Is Nothing Then
            Try
                iNewWS.SetAttributeByID(imProfileAttributeID.imProfileSubType, "template")
                ShowTemplates()
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try

        End If
        iCmd = Nothing
        ccol = Nothing

    End Sub
    ''' <summary>
    ''' Requires the create-system-workspace right on the database. Creates a workspace named "New
    ''' template" with subtype "template", saves it with workspace.xml from the application folder,
    ''' then opens its properties; if IManProperties returns False the workspace is deleted again,
    ''' so nothing is left behind.
    ''' </summary>
    Private Sub AddNewTemplate(iDB As IManage.IManDatabase)
        Dim iNewWS As IManage.IManWorkspace = Nothing
        Dim iNode As TreeNode
        Dim objCreate As Object = Nothing

        If iDB.IsOperationAllowed(imDatabaseOperation.imDatabaseCreateSystemWorkspace) Then
            iNewWS = iDB.CreateWorkspace()
            iNewWS.Name = "New template"
            iNewWS.SubType = "template"
            iNewWS.UpdateAll(Application.StartupPath & "\workspace.xml", objCreate)

            If IManProperties(iNewWS) Then
                ' The new node goes under the selected database node, which is the node whose menu
                ' started this action.
                iNode = tvWorkspaces.SelectedNode.Nodes.Add(iNewWS.ObjectID, iNewWS.Name)
                iNode.ImageKey = "workspace"
                iNode.SelectedImageKey = "workspace"
                iNode.ContextMenuStrip = cmsWorkspace
                iNode.Parent.Expand()
            Else
                iDB.DeleteWorkspace(iNewWS.WorkspaceID)
            End If

        Else
            MsgBox("The logged in user has Insufficient rights to create a template")
        End If
    End Sub

    Private Sub tsmWorkspaceDelete_Click(sender As System.Object, e As System.EventArgs) Handles tsmWorkspaceDelete.Click
        DeleteTemplate()
    End Sub

    ''' <summary>
    ''' Runs the purge command on the selected workspace and removes its node only when the command
    ''' reports a refresh.
    ''' </summary>
    Private Sub DeleteTemplate()

        Dim iCmd As IMANEXTLib.PurgeCmd = New IMANEXTLib.PurgeCmd
        Dim ccol As IMANEXTLib.ContextItems = New IMANEXTLib.ContextItems
        Dim iWS As IManage.IManWorkspace

        iWS = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        ' When iWS is Nothing the OrElse short-circuits the rights check and the inner test skips
        ' everything, so nothing happens and no message is shown.
        If iWS Is Nothing OrElse iWS.Database.IsOperationAllowed(imDatabaseOperation.imDatabaseDeleteWorkspace) Then

            If Not iWS Is Nothing Then
                ccol.Add("SelectedIManObject", iWS)
                ccol.Add("SelectedIManSession", iSession)

                iCmd.Initialize(ccol)
                iCmd.Execute()

                Try
                    If ccol.Item("IManExt.Refresh") Then
                        tvWorkspaces.SelectedNode.Remove()
                    End If

                Catch ex As Exception
                    Debug.Print(ex.Message)
                End Try

            End If

        Else
            MsgBox("The logged in user has Insufficient rights to delete templates")

        End If

    End Sub

    ''' <summary>
    ''' Copies a template into iDB, which may differ from the source database. The name becomes
    ''' "Copy of " plus the source name, matching metadata is set before UpdateAll, and the
    ''' properties dialog decides the outcome: on a reported change the folder tree is copied and
    ''' the tree redrawn, otherwise the new workspace is deleted.
    ''' </summary>
    Private Sub CopyTemplate(iWS As IManage.IManWorkspace, iDB As IManage.IManDatabase)

        Dim iNewWS As IManage.IManWorkspace
        Dim objCreate As Object = Nothing

        If iDB.IsOperationAllowed(imDatabaseOperation.imDatabaseCreateSystemWorkspace) Then
            iNewWS = iDB.CreateWorkspace()
            iNewWS.Name = "Copy of " & iWS.Name
            iNewWS.SubType = "template"
            UpdateworkspaceMetadata(iWS, iNewWS)
            iNewWS.UpdateAll(Application.StartupPath & "\workspace.xml", objCreate)

            If IManProperties(iNewWS) Then
                ' Folders are copied only after the workspace exists and was confirmed, because
                ' CopyFolders adds tabs and folders beneath it.
                CopyFolders(iWS, iNewWS)

                ShowTemplates()

            Else
                iDB.DeleteWorkspace(iNewWS.WorkspaceID)
            End If

        Else
            MsgBox("The logged in user has Insufficient rights to create a template")
        End If
    End Sub

    ''' <summary>
    ''' Copies Custom1 to Custom12, Custom29 and Custom30; Custom13 to Custom28 are not copied.
    ''' Custom2 and Custom30 go through UpdateChildField because each is validated under its parent
    ''' field, Custom1 and Custom29.
    ''' </summary>
    Private Sub UpdateworkspaceMetadata(sourceWS As IManWorkspace, destWS As IManWorkspace)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom1)
        UpdateChildField(sourceWS, destWS, imProfileAttributeID.imProfileCustom2)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom3)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom4)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom5)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom6)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom7)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom8)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom9)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom10)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom11)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom12)
        UpdateField(sourceWS, destWS, imProfileAttributeID.imProfileCustom29)
        UpdateChildField(sourceWS, destWS, imProfileAttributeID.imProfileCustom30)

    End Sub
    ''' <summary>
    ''' A value is copied only when it is non-empty in the source and an enabled custom attribute
    ''' with that exact name exists for the field in the destination database; e.g. Custom3 "ABC" is
    ''' copied only if "ABC" is found there.
    ''' </summary>
    Private Sub UpdateField(sourceWS As IManWorkspace, destWS As IManWorkspace, iField As imProfileAttributeID)
        If sourceWS.GetAttributeValueByID(iField).ToString <> "" Then
            If MetadataExists(destWS.Database, iField, sourceWS.GetAttributeValueByID(iField)) Then
                destWS.SetAttributeByID(iField, sourceWS.GetAttributeValueByID(iField))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches the enabled values of the field, then keeps only an entry whose Name equals the
    ''' value, case-insensitively under Option Compare Text; an empty result returns False.
    ''' </summary>
    Private Function MetadataExists(idb As IManDatabase, iField As imProfileAttributeID, strValue As String) As Boolean

        Dim bolExists As Boolean = False
        Dim iAttributes As IManage.IManCustomAttributes
        iAttributes = idb.SearchCustomAttributes(strValue, iField, imSearchAttributeType.imSearchID, imSearchEnabledDisabled.imSearchEnabledOnly, True)

        Dim iAttrib As IManage.IManCustomAttribute
        For Each iAttrib In iAttributes
            If iAttrib.Name = strValue Then
                bolExists = True
                Exit For
            End If

        Next

        Return bolExists
    End Function
    ''' <summary>
    ''' Only Custom2 and Custom30 are handled; any other field passes the empty check and then does
    ''' nothing.
    ''' </summary>
    Private Sub UpdateChildField(sourceWS As IManWorkspace, destWS As IManWorkspace, iField As imProfileAttributeID)
        Dim bolExists As Boolean

        If sourceWS.GetAttributeValueByID(iField).ToString <> "" Then
            Select Case iField
                Case imProfileAttributeID.imProfileCustom2
                    bolExists = ChildMetadataExists(destWS.Database, iField, sourceWS.GetAttributeValueByID(iField), imProfileAttributeID.imProfileCustom1, sourceWS.GetAttributeValueByID(imProfileAttributeID.imProfileCustom1))
                    If bolExists Then
                        destWS.SetAttributeByID(iField, sourceWS.GetAttributeValueByID(iField))
                    End If
                Case imProfileAttributeID.imProfileCustom30
                    bolExists = ChildMetadataExists(destWS.Database, iField, sourceWS.GetAttributeValueByID(iField), imProfileAttributeID.imProfileCustom29, sourceWS.GetAttributeValueByID(imProfileAttributeID.imProfileCustom29))
                    If bolExists Then
                        destWS.SetAttributeByID(iField, sourceWS.GetAttributeValueByID(iField))
                    End If

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Finds the parent value by exact name, then searches that parent's child list for the exact
    ''' child value. The outer loop stops at the first matching parent even if the child was not
    ''' under it. Example: Custom1 "C100", Custom2 "M5" gives True only if enabled "C100" exists in
    ''' the destination database and has an enabled child "M5".
    ''' </summary>
    Private Function ChildMetadataExists(idb As IManDatabase, iField As imProfileAttributeID, strValue As String, iParentField As imProfileAttributeID, strParentValue As String) As Boolean

        Dim bolExists As Boolean = False
        Dim iParentAttributes As IManage.IManCustomAttributes
        Dim iChildAttributes As IManage.IManCustomAttributes

        iParentAttributes = idb.SearchCustomAttributes(strParentValue, iParentField, imSearchAttributeType.imSearchID, imSearchEnabledDisabled.imSearchEnabledOnly, True)

        Dim iAttrib As IManage.IManCustomAttribute
        Dim iTempAttrib As IManage.IManCustomAttribute
        For Each iAttrib In iParentAttributes
            If iAttrib.Name = strParentValue Then

                iChildAttributes = iAttrib.GetChildList(strValue, imSearchAttributeType.imSearchID, imSearchEnabledDisabled.imSearchEnabledOnly, True)
                For Each iTempAttrib In iChildAttributes
                    If iTempAttrib.Name = strValue Then
                        bolExists = True
                        Exit For
                    End If
                Next
                Exit For
            End If

        Next

        Return bolExists
    End Function

    ''' <summary>
    ''' The sender is one of the menu items built in ShowTemplates; sender.name is late-bound and
    ''' holds the destination database name, while the selected node must resolve to the source
    ''' workspace.
    ''' </summary>
    Private Sub CopyTemplate_Click(sender As System.Object, e As System.EventArgs)
        Dim iWS As IManage.IManWorkspace = iDMS.GetObjectByID(tvWorkspaces.SelectedNode.Name)

        If Not iWS Is Nothing Then
            Dim iDB As IManage.IManDatabase = iSession.Databases.ItemByName(sender.name)
            If Not iDB Is Nothing Then
                CopyTemplate(iWS, iDB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recursive copy of one level. For a workspace source, each tab is recreated in the
    ''' destination workspace with its security and additional properties, then recursed. Each
    ''' document folder is recreated with name, description, email prefix, security and properties,
    ''' then recursed. Each search folder is rebuilt with adjusted databases and search parameters.
    ''' Other types are skipped, and an error caught by the outer Try ends the rest of that level.
    ''' </summary>
    Private Sub CopyFolders(sourceFolder As IManFolder, destFolder As IManFolder)

        Dim strEmailDatabases As ManStrings

        Dim iSearchFolder As IManDocumentSearchFolder
        Dim iNewSearchFolder As IManDocumentSearchFolder
        Dim iSearchFolders As IManDocumentSearchFolders
        Dim iNewFolder As IManFolder
        Dim iDBFolders As IManDocumentFolders
        Dim iTab As IManTab
        Dim iNewTab As IManTab
        Dim iNewProfileSearchParams As IManProfileSearchParameters

        Try

            If sourceFolder.ObjectType.ObjectType = imObjectType.imTypeWorkspace Then

                Dim iWS As IManWorkspace = sourceFolder

                For Each iTab In iWS.Tabs

                    iNewTab = destFolder.Workspace.Tabs.AddNewTab(iTab.Name, iTab.Description)
                    UpdateFolderSecurity(iTab, iNewTab)
                    UpdateFolderNVPS(iTab, iNewTab)
                    CopyFolders(iTab, iNewTab)

                Next

            End If

            Dim iChildFolder As IManFolder
            For Each iChildFolder In sourceFolder.SubFolders
                Select Case iChildFolder.ObjectType.ObjectType
                    Case imObjectType.imTypeDocumentFolder
                        iDBFolders = destFolder.SubFolders
                        iNewFolder = iDBFolders.AddNewDocumentFolder(iChildFolder.Name, iChildFolder.Description)
                        iNewFolder.EmailPrefix = iChildFolder.EmailPrefix
                        UpdateFolderSecurity(iChildFolder, iNewFolder)
                        iNewFolder.Update()
                        UpdateFolderNVPS(iChildFolder, iNewFolder)
                        CopyFolders(iChildFolder, iNewFolder)
                    Case imObjectType.imTypeDocumentSearchFolder
                        iSearchFolder = iChildFolder
                        strEmailDatabases = New ManStrings()

                        ' The database list is read from index 1. The source folder's own database
                        ' is replaced by the destination database and others are kept, e.g. a
                        ' folder in "A" searching "A" and "B" copied into "C" searches "C" and
                        ' "B".
                        For i = 1 To iSearchFolder.DatabaseNames.Count
                            If iSearchFolder.DatabaseNames.ItemByIndex(i) = iSearchFolder.Database.Name Then
                                strEmailDatabases.Add(destFolder.Database.Name)
                            Else
                                strEmailDatabases.Add(iSearchFolder.DatabaseNames.ItemByIndex(i))
                            End If

                        Next

                        iNewProfileSearchParams = iDMS.CreateProfileSearchParameters
                        Dim iSearchParams As IManProfileSearchParameter
                        For Each iSearchParams In iSearchFolder.ProfileSearchParameters
                            ' A container ID parameter is pointed at the new workspace's FolderID,
                            ' so the copied search folder searches inside the copy instead of the
                            ' source workspace.
                            If iSearchParams.Attribute = imProfileAttributeID.imProfileContainerID Then
                                iNewProfileSearchParams.Add(imProfileAttributeID.imProfileContainerID, destFolder.Workspace.FolderID)
                            Else
                                iNewProfileSearchParams.Add(iSearchParams.Attribute, iSearchParams.Value)
                            End If
                        Next

                        iSearchFolders = destFolder.SubFolders
                        ' This inner Try lets one failing search folder be reported while the loop
                        ' continues with the remaining subfolders.
                        Try
                            iNewSearchFolder = iSearchFolders.AddNewDocumentSearchFolder(iSearchFolder.Name, iSearchFolder.Description, strEmailDatabases, iNewProfileSearchParams)
                            UpdateFolderSecurity(iChildFolder, iNewSearchFolder)
                        Catch ex As Exception
                            Debug.Print(ex.Message)
                        End Try


                End Select


            Next

        Catch ex As Exception
            Debug.Print(ex.Message)

        End Try
        strEmailDatabases = Nothing
        iNewSearchFolder = Nothing
        iSearchFolders = Nothing
        iNewProfileSearchParams = Nothing
        iSearchFolder = Nothing
        iNewFolder = Nothing
    End Sub
    ''' <summary>
    ''' Adds every additional property of the source to the destination and saves once at the end;
    ''' any failure stops the remaining properties and is only printed.
    ''' </summary>
    Private Sub UpdateFolderNVPS(ByRef sourceFolder As IManFolder, destFolder As IManFolder)
        Try
            Dim iNVP As IManAdditionalProperty
            For Each iNVP In sourceFolder.AdditionalProperties
                destFolder.AdditionalProperties.Add(iNVP.Name, iNVP.Value)
            Next

            destFolder.Update()
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the Inherited flag. When the source does not inherit, it also copies default
    ''' visibility and each user or group ACL entry, by name, whose user or group exists in the
    ''' destination database, then saves; any error is only printed.
    ''' </summary>
    Private Sub UpdateFolderSecurity(ByRef srcFolder As IManage.IManFolder, ByRef dstFolder As IManage.IManFolder)

        Dim iGAcl As IManGroupACL
        Dim iUAcl As IManUserACL
        Dim srcDatabase As IManage.IManDatabase
        Dim destDatabase As IManage.IManDatabase

        Try

            srcDatabase = iSession.Databases.ItemByName(srcFolder.Database.Name)
            destDatabase = iSession.Databases.ItemByName(dstFolder.Database.Name)

            ' Inherited is copied before the ACLs, and the ACLs are copied only when the copy no
            ' longer inherits.
            dstFolder.Security.Inherited = srcFolder.Security.Inherited

            If dstFolder.Security.Inherited = False Then

                dstFolder.Security.DefaultVisibility = srcFolder.Security.DefaultVisibility
                For Each iUAcl In srcFolder.Security.UserACLs
                    If UserExists(iUAcl.User, destDatabase) Then
                        dstFolder.Security.UserACLs.Add(iUAcl.User.Name, iUAcl.Right)
                    End If
                Next

                For Each iGAcl In srcFolder.Security.GroupACLs
                    If GroupExists(iGAcl.Group, destDatabase) Then
                        dstFolder.Security.GroupACLs.Add(iGAcl.Group.Name, iGAcl.Right)
                    End If
                Next

            End If

            dstFolder.Update()

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

        srcDatabase = Nothing
        destDatabase = Nothing

    End Sub

    ''' <summary>
    ''' GroupExists and UserExists both search the destination database by name and count only an
    ''' entry whose Name equals the source name (case-insensitive under Option Compare Text); no
    ''' result gives False.
    ''' </summary>
    Private Function GroupExists(iGroup As IManage.IManGroup, iDB As IManage.IManDatabase) As Boolean
        Dim bolExists As Boolean = False

        Dim iGroups As IManage.IManGroups
        iGroups = iDB.SearchGroups(iGroup.Name, imSearchAttributeType.imSearchID, True)

        Dim iTempGroup As IManage.IManGroup
        For Each iTempGroup In iGroups
            If iTempGroup.Name = iGroup.Name Then
                bolExists = True
                Exit For
            End If
        Next

        Return bolExists
    End Function

    Private Function UserExists(iUser As IManage.IManUser, iDB As IManage.IManDatabase) As Boolean
        Dim bolExists As Boolean = False

        Dim iUsers As IManage.IManUsers
        iUsers = iDB.SearchUsers(iUser.Name, imSearchAttributeType.imSearchID, True)

        Dim iTempUser As IManage.IManUser
        For Each iTempUser In iUsers
            If iTempUser.Name = iUser.Name Then
                bolExists = True
                Exit For
            End If
        Next

        Return bolExists
    End Function

    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim iDialog As New Dialog1
        ' Shown modally, so the main window waits until the dialog closes.
        iDialog.ShowDialog()
    End Sub
End Class
End Namespace
