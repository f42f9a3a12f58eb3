<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileManager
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
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileManager))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lvwComputerDirectories = New System.Windows.Forms.ListView()
        Me.hdrDirectory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstImages = New System.Windows.Forms.ImageList(Me.components)
        Me.lvwPhoneDirectories = New System.Windows.Forms.ListView()
        Me.hdrPhoneDir = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsComputer_Dir = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NavigateToDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenInWindowsExplorerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPhone_Dir = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NavigateToFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFolderToComputerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangePermissionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameFolderToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsComputer_File = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFileToPhoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPhone_File = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyFileToComputerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangePermissionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.picRefresh_Phone = New System.Windows.Forms.PictureBox()
        Me.picUp_Phone = New System.Windows.Forms.PictureBox()
        Me.picRefresh_Computer = New System.Windows.Forms.PictureBox()
        Me.picUp_Computer = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.cmsComputer_Dir.SuspendLayout()
        Me.cmsPhone_Dir.SuspendLayout()
        Me.cmsComputer_File.SuspendLayout()
        Me.cmsPhone_File.SuspendLayout()
        CType(Me.picRefresh_Phone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUp_Phone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRefresh_Computer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUp_Computer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 45)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvwComputerDirectories)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvwPhoneDirectories)
        Me.SplitContainer1.Size = New System.Drawing.Size(639, 299)
        Me.SplitContainer1.SplitterDistance = 318
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'lvwComputerDirectories
        '
        Me.lvwComputerDirectories.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwComputerDirectories.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.hdrDirectory})
        Me.lvwComputerDirectories.GridLines = True
        Me.lvwComputerDirectories.Location = New System.Drawing.Point(3, 3)
        Me.lvwComputerDirectories.MultiSelect = False
        Me.lvwComputerDirectories.Name = "lvwComputerDirectories"
        Me.lvwComputerDirectories.Size = New System.Drawing.Size(312, 293)
        Me.lvwComputerDirectories.SmallImageList = Me.lstImages
        Me.lvwComputerDirectories.TabIndex = 0
        Me.lvwComputerDirectories.UseCompatibleStateImageBehavior = False
        Me.lvwComputerDirectories.View = System.Windows.Forms.View.Details
        '
        'hdrDirectory
        '
        Me.hdrDirectory.Text = ""
        Me.hdrDirectory.Width = 308
        '
        'lstImages
        '
        Me.lstImages.ImageStream = CType(resources.GetObject("lstImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstImages.TransparentColor = System.Drawing.Color.Transparent
        Me.lstImages.Images.SetKeyName(0, "folder_16.png")
        Me.lstImages.Images.SetKeyName(1, "file_16.png")
        '
        'lvwPhoneDirectories
        '
        Me.lvwPhoneDirectories.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPhoneDirectories.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.hdrPhoneDir})
        Me.lvwPhoneDirectories.GridLines = True
        Me.lvwPhoneDirectories.Location = New System.Drawing.Point(3, 3)
        Me.lvwPhoneDirectories.MultiSelect = False
        Me.lvwPhoneDirectories.Name = "lvwPhoneDirectories"
        Me.lvwPhoneDirectories.Size = New System.Drawing.Size(311, 293)
        Me.lvwPhoneDirectories.SmallImageList = Me.lstImages
        Me.lvwPhoneDirectories.TabIndex = 0
        Me.lvwPhoneDirectories.UseCompatibleStateImageBehavior = False
        Me.lvwPhoneDirectories.View = System.Windows.Forms.View.Details
        '
        'hdrPhoneDir
        '
        Me.hdrPhoneDir.Text = "Android device"
        Me.hdrPhoneDir.Width = 307
        '
        'cmsComputer_Dir
        '
        Me.cmsComputer_Dir.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NavigateToDirectoryToolStripMenuItem, Me.CopyToolStripMenuItem, Me.OpenInWindowsExplorerToolStripMenuItem, Me.RenameFolderToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.cmsComputer_Dir.Name = "cmsComputer_Dir"
        Me.cmsComputer_Dir.Size = New System.Drawing.Size(214, 114)
        '
        'NavigateToDirectoryToolStripMenuItem
        '
        Me.NavigateToDirectoryToolStripMenuItem.Image = My.Resources.Resources.arrow_right_16
        Me.NavigateToDirectoryToolStripMenuItem.Name = "NavigateToDirectoryToolStripMenuItem"
        Me.NavigateToDirectoryToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.NavigateToDirectoryToolStripMenuItem.Text = "Navigate to folder"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.copy_16
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CopyToolStripMenuItem.Text = "Copy folder to phone"
        '
        'OpenInWindowsExplorerToolStripMenuItem
        '
        Me.OpenInWindowsExplorerToolStripMenuItem.Image = My.Resources.Resources.windows_explorer_16
        Me.OpenInWindowsExplorerToolStripMenuItem.Name = "OpenInWindowsExplorerToolStripMenuItem"
        Me.OpenInWindowsExplorerToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.OpenInWindowsExplorerToolStripMenuItem.Text = "Open in Windows Explorer"
        '
        'RenameFolderToolStripMenuItem
        '
        Me.RenameFolderToolStripMenuItem.Image = My.Resources.Resources.rename_16
        Me.RenameFolderToolStripMenuItem.Name = "RenameFolderToolStripMenuItem"
        Me.RenameFolderToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.RenameFolderToolStripMenuItem.Text = "Rename folder"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = My.Resources.Resources.minus_16
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete folder"
        '
        'cmsPhone_Dir
        '
        Me.cmsPhone_Dir.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NavigateToFolderToolStripMenuItem, Me.CopyFolderToComputerToolStripMenuItem, Me.ChangePermissionsToolStripMenuItem, Me.RenameFolderToolStripMenuItem1, Me.DeleteFolderToolStripMenuItem})
        Me.cmsPhone_Dir.Name = "cmsPhone_Dir"
        Me.cmsPhone_Dir.Size = New System.Drawing.Size(206, 114)
        '
        'NavigateToFolderToolStripMenuItem
        '
        Me.NavigateToFolderToolStripMenuItem.Image = My.Resources.Resources.arrow_right_16
        Me.NavigateToFolderToolStripMenuItem.Name = "NavigateToFolderToolStripMenuItem"
        Me.NavigateToFolderToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.NavigateToFolderToolStripMenuItem.Text = "Navigate to folder"
        '
        'CopyFolderToComputerToolStripMenuItem
        '
        Me.CopyFolderToComputerToolStripMenuItem.Image = My.Resources.Resources.copy_16
        Me.CopyFolderToComputerToolStripMenuItem.Name = "CopyFolderToComputerToolStripMenuItem"
        Me.CopyFolderToComputerToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.CopyFolderToComputerToolStripMenuItem.Text = "Copy folder to computer"
        '
        'ChangePermissionsToolStripMenuItem
        '
        Me.ChangePermissionsToolStripMenuItem.Image = My.Resources.Resources.key_16
        Me.ChangePermissionsToolStripMenuItem.Name = "ChangePermissionsToolStripMenuItem"
        Me.ChangePermissionsToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.ChangePermissionsToolStripMenuItem.Text = "Change permissions..."
        '
        'RenameFolderToolStripMenuItem1
        '
        Me.RenameFolderToolStripMenuItem1.Image = My.Resources.Resources.rename_16
        Me.RenameFolderToolStripMenuItem1.Name = "RenameFolderToolStripMenuItem1"
        Me.RenameFolderToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.RenameFolderToolStripMenuItem1.Text = "Rename folder"
        '
        'DeleteFolderToolStripMenuItem
        '
        Me.DeleteFolderToolStripMenuItem.Image = My.Resources.Resources.minus_16
        Me.DeleteFolderToolStripMenuItem.Name = "DeleteFolderToolStripMenuItem"
        Me.DeleteFolderToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.DeleteFolderToolStripMenuItem.Text = "Delete folder"
        '
        'cmsComputer_File
        '
        Me.cmsComputer_File.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileToolStripMenuItem, Me.CopyFileToPhoneToolStripMenuItem, Me.RenameFileToolStripMenuItem, Me.DeleteFileToolStripMenuItem})
        Me.cmsComputer_File.Name = "cmsComputer_File"
        Me.cmsComputer_File.Size = New System.Drawing.Size(173, 92)
        '
        'OpenFileToolStripMenuItem
        '
        Me.OpenFileToolStripMenuItem.Image = My.Resources.Resources.arrow_right_16
        Me.OpenFileToolStripMenuItem.Name = "OpenFileToolStripMenuItem"
        Me.OpenFileToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.OpenFileToolStripMenuItem.Text = "Open file"
        '
        'CopyFileToPhoneToolStripMenuItem
        '
        Me.CopyFileToPhoneToolStripMenuItem.Image = My.Resources.Resources.copy_16
        Me.CopyFileToPhoneToolStripMenuItem.Name = "CopyFileToPhoneToolStripMenuItem"
        Me.CopyFileToPhoneToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.CopyFileToPhoneToolStripMenuItem.Text = "Copy file to phone"
        '
        'RenameFileToolStripMenuItem
        '
        Me.RenameFileToolStripMenuItem.Image = My.Resources.Resources.rename_16
        Me.RenameFileToolStripMenuItem.Name = "RenameFileToolStripMenuItem"
        Me.RenameFileToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.RenameFileToolStripMenuItem.Text = "Rename file"
        '
        'DeleteFileToolStripMenuItem
        '
        Me.DeleteFileToolStripMenuItem.Image = My.Resources.Resources.minus_16
        Me.DeleteFileToolStripMenuItem.Name = "DeleteFileToolStripMenuItem"
        Me.DeleteFileToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.DeleteFileToolStripMenuItem.Text = "Delete file"
        '
        'cmsPhone_File
        '
        Me.cmsPhone_File.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyFileToComputerToolStripMenuItem, Me.ChangePermissionsToolStripMenuItem1, Me.RenameFileToolStripMenuItem1, Me.DeleteFileToolStripMenuItem1})
        Me.cmsPhone_File.Name = "cmsPhone_File"
        Me.cmsPhone_File.Size = New System.Drawing.Size(191, 92)
        '
        'CopyFileToComputerToolStripMenuItem
        '
        Me.CopyFileToComputerToolStripMenuItem.Image = My.Resources.Resources.copy_16
        Me.CopyFileToComputerToolStripMenuItem.Name = "CopyFileToComputerToolStripMenuItem"
        Me.CopyFileToComputerToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CopyFileToComputerToolStripMenuItem.Text = "Copy file to computer"
        '
        'ChangePermissionsToolStripMenuItem1
        '
        Me.ChangePermissionsToolStripMenuItem1.Image = My.Resources.Resources.key_16
        Me.ChangePermissionsToolStripMenuItem1.Name = "ChangePermissionsToolStripMenuItem1"
        Me.ChangePermissionsToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.ChangePermissionsToolStripMenuItem1.Text = "Change permissions..."
        '
        'RenameFileToolStripMenuItem1
        '
        Me.RenameFileToolStripMenuItem1.Image = My.Resources.Resources.rename_16
        Me.RenameFileToolStripMenuItem1.Name = "RenameFileToolStripMenuItem1"
        Me.RenameFileToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.RenameFileToolStripMenuItem1.Text = "Rename file"
        '
        'DeleteFileToolStripMenuItem1
        '
        Me.DeleteFileToolStripMenuItem1.Image = My.Resources.Resources.minus_16
        Me.DeleteFileToolStripMenuItem1.Name = "DeleteFileToolStripMenuItem1"
        Me.DeleteFileToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.DeleteFileToolStripMenuItem1.Text = "Delete file"
        '
        'picRefresh_Phone
        '
        Me.picRefresh_Phone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picRefresh_Phone.Image = My.Resources.Resources.refresh_32
        Me.picRefresh_Phone.Location = New System.Drawing.Point(557, 7)
        Me.picRefresh_Phone.Name = "picRefresh_Phone"
        Me.picRefresh_Phone.Size = New System.Drawing.Size(32, 32)
        Me.picRefresh_Phone.TabIndex = 4
        Me.picRefresh_Phone.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picRefresh_Phone, "Reload the files and folders.")
        '
        'picUp_Phone
        '
        Me.picUp_Phone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picUp_Phone.Image = My.Resources.Resources.up_32
        Me.picUp_Phone.Location = New System.Drawing.Point(595, 7)
        Me.picUp_Phone.Name = "picUp_Phone"
        Me.picUp_Phone.Size = New System.Drawing.Size(32, 32)
        Me.picUp_Phone.TabIndex = 3
        Me.picUp_Phone.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picUp_Phone, "Go up one step.")
        '
        'picRefresh_Computer
        '
        Me.picRefresh_Computer.Image = My.Resources.Resources.refresh_32
        Me.picRefresh_Computer.Location = New System.Drawing.Point(50, 7)
        Me.picRefresh_Computer.Name = "picRefresh_Computer"
        Me.picRefresh_Computer.Size = New System.Drawing.Size(32, 32)
        Me.picRefresh_Computer.TabIndex = 2
        Me.picRefresh_Computer.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picRefresh_Computer, "Reload the files and folders.")
        '
        'picUp_Computer
        '
        Me.picUp_Computer.Image = My.Resources.Resources.up_32
        Me.picUp_Computer.Location = New System.Drawing.Point(12, 7)
        Me.picUp_Computer.Name = "picUp_Computer"
        Me.picUp_Computer.Size = New System.Drawing.Size(32, 32)
        Me.picUp_Computer.TabIndex = 1
        Me.picUp_Computer.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picUp_Computer, "Go up one step.")
        '
        'FileManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 344)
        Me.Controls.Add(Me.picRefresh_Phone)
        Me.Controls.Add(Me.picUp_Phone)
        Me.Controls.Add(Me.picRefresh_Computer)
        Me.Controls.Add(Me.picUp_Computer)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FileManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Manager"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.cmsComputer_Dir.ResumeLayout(False)
        Me.cmsPhone_Dir.ResumeLayout(False)
        Me.cmsComputer_File.ResumeLayout(False)
        Me.cmsPhone_File.ResumeLayout(False)
        CType(Me.picRefresh_Phone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUp_Phone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRefresh_Computer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUp_Computer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents picUp_Computer As System.Windows.Forms.PictureBox
    Friend WithEvents picRefresh_Computer As System.Windows.Forms.PictureBox
    Friend WithEvents picUp_Phone As System.Windows.Forms.PictureBox
    Friend WithEvents lvwComputerDirectories As System.Windows.Forms.ListView
    Friend WithEvents lvwPhoneDirectories As System.Windows.Forms.ListView
    Friend WithEvents picRefresh_Phone As System.Windows.Forms.PictureBox
    Friend WithEvents hdrDirectory As System.Windows.Forms.ColumnHeader
    Friend WithEvents hdrPhoneDir As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmsComputer_Dir As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NavigateToDirectoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPhone_Dir As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsComputer_File As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsPhone_File As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenInWindowsExplorerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NavigateToFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFolderToComputerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangePermissionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameFolderToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFileToPhoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFileToComputerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangePermissionsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameFileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteFileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lstImages As System.Windows.Forms.ImageList
End Class
