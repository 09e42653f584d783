Namespace TorroTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code Editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowTemplates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ssLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tvWorkspaces = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmsWorkspace = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWorkspaceAddTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWorkspaceAddDocumentFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWorkspaceAddSearchFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWorkspaceCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWorkspaceDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWorkspaceProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDatabase = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmNewTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFolderAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFolderAddSearchFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFolderDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFolderProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSearchFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmSearchFolderDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSearchFolderProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.cmsWorkspace.SuspendLayout()
        Me.cmsDatabase.SuspendLayout()
        Me.cmsFolder.SuspendLayout()
        Me.cmsSearchFolder.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(426, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuToolStripMenuItem
        '
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLogin, Me.mnuShowTemplates, Me.mnuExit})
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.MenuToolStripMenuItem.Text = "Menu"
        '
        'mnuLogin
        '
        Me.mnuLogin.Name = "mnuLogin"
        Me.mnuLogin.Size = New System.Drawing.Size(152, 22)
        Me.mnuLogin.Text = "Login"
        '
        'mnuShowTemplates
        '
        Me.mnuShowTemplates.Name = "mnuShowTemplates"
        Me.mnuShowTemplates.Size = New System.Drawing.Size(152, 22)
        Me.mnuShowTemplates.Text = "Show Templates"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(152, 22)
        Me.mnuExit.Text = "Exit"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 546)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(426, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ssLabel1
        '
        Me.ssLabel1.Name = "ssLabel1"
        Me.ssLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'tvWorkspaces
        '
        Me.tvWorkspaces.Location = New System.Drawing.Point(0, 27)
        Me.tvWorkspaces.Name = "tvWorkspaces"
        Me.tvWorkspaces.Size = New System.Drawing.Size(426, 516)
        Me.tvWorkspaces.TabIndex = 2
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "database")
        Me.ImageList1.Images.SetKeyName(1, "workspace")
        Me.ImageList1.Images.SetKeyName(2, "tab")
        Me.ImageList1.Images.SetKeyName(3, "folder")
        Me.ImageList1.Images.SetKeyName(4, "searchfolder")
        Me.ImageList1.Images.SetKeyName(5, "securefolder")
        Me.ImageList1.Images.SetKeyName(6, "securetab")
        Me.ImageList1.Images.SetKeyName(7, "securesearchfolder")
        '
        'cmsWorkspace
        '
        Me.cmsWorkspace.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.tsmWorkspaceCopy, Me.tsmWorkspaceDelete, Me.tsmWorkspaceProperties})
        Me.cmsWorkspace.Name = "cmsWorkspace"
        Me.cmsWorkspace.Size = New System.Drawing.Size(125, 92)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmWorkspaceAddTab, Me.tsmWorkspaceAddDocumentFolder, Me.tsmWorkspaceAddSearchFolder})
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'tsmWorkspaceAddTab
        '
        Me.tsmWorkspaceAddTab.Name = "tsmWorkspaceAddTab"
        Me.tsmWorkspaceAddTab.Size = New System.Drawing.Size(155, 22)
        Me.tsmWorkspaceAddTab.Text = "Tab"
        '
        'tsmWorkspaceAddDocumentFolder
        '
        Me.tsmWorkspaceAddDocumentFolder.Name = "tsmWorkspaceAddDocumentFolder"
        Me.tsmWorkspaceAddDocumentFolder.Size = New System.Drawing.Size(155, 22)
        Me.tsmWorkspaceAddDocumentFolder.Text = "Document Folder"
        '
        'tsmWorkspaceAddSearchFolder
        '
        Me.tsmWorkspaceAddSearchFolder.Name = "tsmWorkspaceAddSearchFolder"
        Me.tsmWorkspaceAddSearchFolder.Size = New System.Drawing.Size(155, 22)
        Me.tsmWorkspaceAddSearchFolder.Text = "Search Folder"
        '
        'tsmWorkspaceCopy
        '
        Me.tsmWorkspaceCopy.Name = "tsmWorkspaceCopy"
        Me.tsmWorkspaceCopy.Size = New System.Drawing.Size(124, 22)
        Me.tsmWorkspaceCopy.Text = "Copy to..."
        '
        'tsmWorkspaceDelete
        '
        Me.tsmWorkspaceDelete.Name = "tsmWorkspaceDelete"
        Me.tsmWorkspaceDelete.Size = New System.Drawing.Size(124, 22)
        Me.tsmWorkspaceDelete.Text = "Delete"
        '
        'tsmWorkspaceProperties
        '
        Me.tsmWorkspaceProperties.Name = "tsmWorkspaceProperties"
        Me.tsmWorkspaceProperties.Size = New System.Drawing.Size(124, 22)
        Me.tsmWorkspaceProperties.Text = "Properties"
        '
        'cmsDatabase
        '
        Me.cmsDatabase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNewTemplate})
        Me.cmsDatabase.Name = "cmsDatabase"
        Me.cmsDatabase.Size = New System.Drawing.Size(143, 26)
        '
        'tsmNewTemplate
        '
        Me.tsmNewTemplate.Name = "tsmNewTemplate"
        Me.tsmNewTemplate.Size = New System.Drawing.Size(142, 22)
        Me.tsmNewTemplate.Text = "New Template"
        '
        'cmsFolder
        '
        Me.cmsFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem1, Me.tsmFolderDelete, Me.tsmFolderProperties})
        Me.cmsFolder.Name = "cmsFolder"
        Me.cmsFolder.Size = New System.Drawing.Size(124, 70)
        '
        'AddToolStripMenuItem1
        '
        Me.AddToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFolderAddFolder, Me.tsmFolderAddSearchFolder})
        Me.AddToolStripMenuItem1.Name = "AddToolStripMenuItem1"
        Me.AddToolStripMenuItem1.Size = New System.Drawing.Size(123, 22)
        Me.AddToolStripMenuItem1.Text = "Add"
        '
        'tsmFolderAddFolder
        '
        Me.tsmFolderAddFolder.Name = "tsmFolderAddFolder"
        Me.tsmFolderAddFolder.Size = New System.Drawing.Size(155, 22)
        Me.tsmFolderAddFolder.Text = "Document Folder"
        '
        'tsmFolderAddSearchFolder
        '
        Me.tsmFolderAddSearchFolder.Name = "tsmFolderAddSearchFolder"
        Me.tsmFolderAddSearchFolder.Size = New System.Drawing.Size(155, 22)
        Me.tsmFolderAddSearchFolder.Text = "Search Folder"
        '
        'tsmFolderDelete
        '
        Me.tsmFolderDelete.Name = "tsmFolderDelete"
        Me.tsmFolderDelete.Size = New System.Drawing.Size(123, 22)
        Me.tsmFolderDelete.Text = "Delete"
        '
        'tsmFolderProperties
        '
        Me.tsmFolderProperties.Name = "tsmFolderProperties"
        Me.tsmFolderProperties.Size = New System.Drawing.Size(123, 22)
        Me.tsmFolderProperties.Text = "Properties"
        '
        'cmsSearchFolder
        '
        Me.cmsSearchFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSearchFolderDelete, Me.tsmSearchFolderProperties})
        Me.cmsSearchFolder.Name = "cmsSearchFolder"
        Me.cmsSearchFolder.Size = New System.Drawing.Size(124, 48)
        '
        'tsmSearchFolderDelete
        '
        Me.tsmSearchFolderDelete.Name = "tsmSearchFolderDelete"
        Me.tsmSearchFolderDelete.Size = New System.Drawing.Size(123, 22)
        Me.tsmSearchFolderDelete.Text = "Delete"
        '
        'tsmSearchFolderProperties
        '
        Me.tsmSearchFolderProperties.Name = "tsmSearchFolderProperties"
        Me.tsmSearchFolderProperties.Size = New System.Drawing.Size(123, 22)
        Me.tsmSearchFolderProperties.Text = "Properties"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 568)
        Me.Controls.Add(Me.tvWorkspaces)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "TorneFen Workspace Template Manager"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.cmsWorkspace.ResumeLayout(False)
        Me.cmsDatabase.ResumeLayout(False)
        Me.cmsFolder.ResumeLayout(False)
        Me.cmsSearchFolder.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ssLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuShowTemplates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tvWorkspaces As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmsWorkspace As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmWorkspaceAddTab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmWorkspaceAddDocumentFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmWorkspaceAddSearchFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmWorkspaceProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsDatabase As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmNewTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFolder As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFolderAddFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFolderAddSearchFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFolderProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSearchFolder As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmSearchFolderProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmWorkspaceDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFolderDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSearchFolderDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmWorkspaceCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
