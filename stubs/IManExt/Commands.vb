' STAND-IN: the DMS client's command library (IMANEXTLib and IMANEXT2Lib), which can't be had
' here. Each command is given its context with Initialize and does its work with Execute, through
' the IManage stand-in; it hands back IManExt.Refresh (and IManExt.NewFolderObject) in the context.
' The sign-in service is not rebuilt: LoginCmd signs in without a dialog.

Imports IManage

Namespace IMANEXTLib

    ''' <summary>The named values a command is given and hands back.</summary>
    Public Class ContextItems
        Private ReadOnly Values As New Dictionary(Of String, Object)

        Public Sub Add(ByVal Key As String, ByVal Value As Object)
            Values(Key) = Value
        End Sub

        ''' <summary>The value under that key, or Nothing.</summary>
        Public Function Item(ByVal Key As String) As Object
            Dim found As Object = Nothing
            Values.TryGetValue(Key, found)
            Return found
        End Function
    End Class

    Public MustInherit Class ContextCommand
        Protected Context As ContextItems

        Public Sub Initialize(ByVal Context As ContextItems)
            Me.Context = Context
        End Sub

        Public MustOverride Sub Execute()
    End Class

    ''' <summary>
    ''' Adds a session on the store's server (the setting DMS_STORE, else dms.xml beside the program)
    ''' to the IManDMS in the context, for the user DMS_USER (else the OS user). The session is
    ''' connected only when the store knows that user; there is none when the store can't be read.
    ''' </summary>
    Public Class LoginCmd
        Inherits ContextCommand

        Public Overrides Sub Execute()
            Dim dms As ManDMS = Context.Item("IManDMS")
            Dim user As String = Environment.GetEnvironmentVariable("DMS_USER")
            If String.IsNullOrEmpty(user) Then user = Environment.UserName
            Dim store As String = Environment.GetEnvironmentVariable("DMS_STORE")
            If String.IsNullOrEmpty(store) Then store = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dms.xml")
            Try
                dms.SessionList.Add(New ManSession(store, user))
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try
        End Sub
    End Class

    ''' <summary>Asks, then deletes the selected workspace from its database.</summary>
    Public Class PurgeCmd
        Inherits ContextCommand

        Public Overrides Sub Execute()
            Dim ws As IManWorkspace = Context.Item("SelectedIManObject")
            Dim purged As Boolean = MsgBox("Delete the workspace " & ws.Name & " and all it holds?", MsgBoxStyle.YesNo, "Purge") = MsgBoxResult.Yes
            If purged Then ws.Database.DeleteWorkspace(ws.WorkspaceID)
            Context.Add("IManExt.Refresh", purged)
        End Sub
    End Class

End Namespace

Namespace IMANEXT2Lib

    ''' <summary>Edits the selected folder's name, description and inherited security; OK saves them.</summary>
    Public Class IManPropertiesCmd
        Inherits IMANEXTLib.ContextCommand

        Public Overrides Sub Execute()
            Dim folder As IManFolder = Context.Item("SelectedFolderObject")
            Using dialog As New FolderDialog("Properties", folder.Name, folder.Description, folder.Security.Inherited)
                Dim saved As Boolean = dialog.ShowDialog() = DialogResult.OK
                If saved Then
                    folder.Name = dialog.NameBox.Text
                    folder.Description = dialog.DescriptionBox.Text
                    folder.Security.Inherited = dialog.InheritedBox.Checked
                    folder.Update()
                End If
                Context.Add("IManExt.Refresh", saved)
            End Using
        End Sub
    End Class

    ''' <summary>The new-object commands: a dialog asks a name and description, and OK creates the object.</summary>
    Public MustInherit Class NewObjectCommand
        Inherits IMANEXTLib.ContextCommand

        Protected ReadOnly Property SelectedFolder() As IManFolder
            Get
                Return Context.Item("SelectedFolderObject")
            End Get
        End Property

        Protected Sub Create(ByVal title As String, ByVal make As Func(Of String, String, Object))
            Using dialog As New FolderDialog(title, "", "", Nothing)
                Dim made As Boolean = dialog.ShowDialog() = DialogResult.OK
                If made Then Context.Add("IManExt.NewFolderObject", make(dialog.NameBox.Text, dialog.DescriptionBox.Text))
                Context.Add("IManExt.Refresh", made)
            End Using
        End Sub
    End Class

    Public Class NewIManTabCmd
        Inherits NewObjectCommand

        Public Overrides Sub Execute()
            Dim ws As IManWorkspace = SelectedFolder
            Create("New Tab", Function(name, description) ws.Tabs.AddNewTab(name, description))
        End Sub
    End Class

    Public Class NewIManDocumentFolderCmd
        Inherits NewObjectCommand

        Public Overrides Sub Execute()
            Dim folders As IManDocumentFolders = SelectedFolder.SubFolders
            Create("New Document Folder", Function(name, description) folders.AddNewDocumentFolder(name, description))
        End Sub
    End Class

    ''' <summary>The new search folder searches its own database, within its own workspace.</summary>
    Public Class NewIManDocumentSearchFolderCmd
        Inherits NewObjectCommand

        Public Overrides Sub Execute()
            Dim folder As IManFolder = SelectedFolder
            Create("New Search Folder",
                   Function(name, description)
                       Dim parameters As New ManSearchParameters
                       parameters.Add(imProfileAttributeID.imProfileContainerID, CStr(folder.Workspace.FolderID))
                       Dim folders As IManDocumentSearchFolders = folder.SubFolders
                       Return folders.AddNewDocumentSearchFolder(name, description, New ManStrings From {folder.Database.Name}, parameters)
                   End Function)
        End Sub
    End Class

    ''' <summary>Creates a workspace in the database handed as IManDestinationObject.</summary>
    Public Class IManNewWorkspaceCmd
        Inherits NewObjectCommand

        Public Overrides Sub Execute()
            Dim db As IManDatabase = CType(Context.Item("IManDestinationObject"), Runtime.InteropServices.UnknownWrapper).WrappedObject
            Create("New Workspace",
                   Function(name, description)
                       Dim ws As IManWorkspace = db.CreateWorkspace()
                       ws.Name = name
                       ws.Description = description
                       ws.Update()
                       Return ws
                   End Function)
        End Sub
    End Class

    ''' <summary>The one small dialog of the commands: name, description and, where given, inherited security.</summary>
    Friend Class FolderDialog
        Inherits Form

        Friend ReadOnly NameBox As New TextBox With {.Location = New Point(90, 12), .Width = 210}
        Friend ReadOnly DescriptionBox As New TextBox With {.Location = New Point(90, 40), .Width = 210}
        Friend ReadOnly InheritedBox As New CheckBox With {.Location = New Point(90, 68), .Width = 210, .Text = "Security inherited"}

        Friend Sub New(ByVal title As String, ByVal name As String, ByVal description As String, ByVal inherited As Boolean?)
            Dim ok As New Button With {.Text = "OK", .DialogResult = Windows.Forms.DialogResult.OK, .Location = New Point(144, 100)}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = Windows.Forms.DialogResult.Cancel, .Location = New Point(225, 100)}
            Text = title
            FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(315, 135)
            AcceptButton = ok
            CancelButton = cancel
            NameBox.Text = name
            DescriptionBox.Text = description
            InheritedBox.Visible = inherited.HasValue
            InheritedBox.Checked = inherited.GetValueOrDefault()
            Controls.AddRange({New Label With {.Text = "Name", .Location = New Point(10, 15), .AutoSize = True},
                               New Label With {.Text = "Description", .Location = New Point(10, 43), .AutoSize = True},
                               NameBox, DescriptionBox, InheritedBox, ok, cancel})
        End Sub
    End Class

End Namespace
