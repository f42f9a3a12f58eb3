<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateCreator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdateCreator))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lvwUpdateItems = New System.Windows.Forms.ListView()
        Me.hdrName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.hdrOriginalLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.hdrAndroidLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.hdrPermissions = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.hdrSymlink = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnRemoveEntry = New System.Windows.Forms.Button()
        Me.btnSymlink = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnSetPermissions = New System.Windows.Forms.Button()
        Me.btnAddBoot = New System.Windows.Forms.Button()
        Me.btnAddDirectory = New System.Windows.Forms.Button()
        Me.btnAddFile = New System.Windows.Forms.Button()
        Me.hdrSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(141, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Update entries:"
        '
        'lvwUpdateItems
        '
        Me.lvwUpdateItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwUpdateItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.hdrName, Me.hdrOriginalLocation, Me.hdrAndroidLocation, Me.hdrPermissions, Me.hdrSymlink, Me.hdrSize})
        Me.lvwUpdateItems.Location = New System.Drawing.Point(141, 28)
        Me.lvwUpdateItems.MultiSelect = False
        Me.lvwUpdateItems.Name = "lvwUpdateItems"
        Me.lvwUpdateItems.Size = New System.Drawing.Size(466, 200)
        Me.lvwUpdateItems.SmallImageList = Me.ImageList1
        Me.lvwUpdateItems.TabIndex = 6
        Me.lvwUpdateItems.UseCompatibleStateImageBehavior = False
        Me.lvwUpdateItems.View = System.Windows.Forms.View.Details
        '
        'hdrName
        '
        Me.hdrName.Tag = ""
        Me.hdrName.Text = "Name"
        '
        'hdrOriginalLocation
        '
        Me.hdrOriginalLocation.Text = "Original location"
        Me.hdrOriginalLocation.Width = 102
        '
        'hdrAndroidLocation
        '
        Me.hdrAndroidLocation.Text = "Android location"
        Me.hdrAndroidLocation.Width = 90
        '
        'hdrPermissions
        '
        Me.hdrPermissions.Text = "Permissions"
        Me.hdrPermissions.Width = 75
        '
        'hdrSymlink
        '
        Me.hdrSymlink.Text = "Symlink"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "file_16.png")
        Me.ImageList1.Images.SetKeyName(1, "folder_16.png")
        Me.ImageList1.Images.SetKeyName(2, "drive_16.png")
        '
        'btnRemoveEntry
        '
        Me.btnRemoveEntry.Image = My.Resources.Resources.minus_32
        Me.btnRemoveEntry.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveEntry.Location = New System.Drawing.Point(12, 262)
        Me.btnRemoveEntry.Name = "btnRemoveEntry"
        Me.btnRemoveEntry.Size = New System.Drawing.Size(123, 44)
        Me.btnRemoveEntry.TabIndex = 5
        Me.btnRemoveEntry.Text = "Remove entry"
        Me.btnRemoveEntry.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRemoveEntry.UseVisualStyleBackColor = True
        '
        'btnSymlink
        '
        Me.btnSymlink.Image = My.Resources.Resources.link_32
        Me.btnSymlink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSymlink.Location = New System.Drawing.Point(12, 212)
        Me.btnSymlink.Name = "btnSymlink"
        Me.btnSymlink.Size = New System.Drawing.Size(123, 44)
        Me.btnSymlink.TabIndex = 4
        Me.btnSymlink.Text = "Symlink..."
        Me.btnSymlink.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSymlink.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnCancel.Image = My.Resources.Resources.stop_32
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(497, 252)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(110, 62)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnSave.Image = My.Resources.Resources.save_big
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.Location = New System.Drawing.Point(286, 238)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(205, 90)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Save update.zip as..."
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnSetPermissions
        '
        Me.btnSetPermissions.Image = My.Resources.Resources.key_32
        Me.btnSetPermissions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetPermissions.Location = New System.Drawing.Point(12, 162)
        Me.btnSetPermissions.Name = "btnSetPermissions"
        Me.btnSetPermissions.Size = New System.Drawing.Size(123, 44)
        Me.btnSetPermissions.TabIndex = 3
        Me.btnSetPermissions.Text = "Set permissions..."
        Me.btnSetPermissions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSetPermissions.UseVisualStyleBackColor = True
        '
        'btnAddBoot
        '
        Me.btnAddBoot.Image = My.Resources.Resources.drive_32
        Me.btnAddBoot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddBoot.Location = New System.Drawing.Point(12, 112)
        Me.btnAddBoot.Name = "btnAddBoot"
        Me.btnAddBoot.Size = New System.Drawing.Size(123, 44)
        Me.btnAddBoot.TabIndex = 2
        Me.btnAddBoot.Text = "Add boot.img"
        Me.btnAddBoot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddBoot.UseVisualStyleBackColor = True
        '
        'btnAddDirectory
        '
        Me.btnAddDirectory.Image = My.Resources.Resources.add_dir
        Me.btnAddDirectory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddDirectory.Location = New System.Drawing.Point(12, 62)
        Me.btnAddDirectory.Name = "btnAddDirectory"
        Me.btnAddDirectory.Size = New System.Drawing.Size(123, 44)
        Me.btnAddDirectory.TabIndex = 1
        Me.btnAddDirectory.Text = "Add directory"
        Me.btnAddDirectory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddDirectory.UseVisualStyleBackColor = True
        '
        'btnAddFile
        '
        Me.btnAddFile.Image = My.Resources.Resources.add_file
        Me.btnAddFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddFile.Location = New System.Drawing.Point(12, 12)
        Me.btnAddFile.Name = "btnAddFile"
        Me.btnAddFile.Size = New System.Drawing.Size(123, 44)
        Me.btnAddFile.TabIndex = 0
        Me.btnAddFile.Text = "Add file"
        Me.btnAddFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddFile.UseVisualStyleBackColor = True
        '
        'hdrSize
        '
        Me.hdrSize.Text = "Size"
        '
        'UpdateCreator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 340)
        Me.Controls.Add(Me.btnRemoveEntry)
        Me.Controls.Add(Me.btnSymlink)
        Me.Controls.Add(Me.lvwUpdateItems)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSetPermissions)
        Me.Controls.Add(Me.btnAddBoot)
        Me.Controls.Add(Me.btnAddDirectory)
        Me.Controls.Add(Me.btnAddFile)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "UpdateCreator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Creator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAddFile As System.Windows.Forms.Button
    Friend WithEvents btnAddDirectory As System.Windows.Forms.Button
    Friend WithEvents btnAddBoot As System.Windows.Forms.Button
    Friend WithEvents btnSetPermissions As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lvwUpdateItems As System.Windows.Forms.ListView
    Friend WithEvents hdrName As System.Windows.Forms.ColumnHeader
    Friend WithEvents hdrOriginalLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents hdrAndroidLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSymlink As System.Windows.Forms.Button
    Friend WithEvents btnRemoveEntry As System.Windows.Forms.Button
    Friend WithEvents hdrPermissions As System.Windows.Forms.ColumnHeader
    Friend WithEvents hdrSymlink As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents hdrSize As System.Windows.Forms.ColumnHeader
End Class
