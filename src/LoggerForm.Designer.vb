<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoggerForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoggerForm))
        Me.rtbLogcat = New System.Windows.Forms.RichTextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpgLogcat = New System.Windows.Forms.TabPage()
        Me.btnSaveLogcatAsText = New System.Windows.Forms.Button()
        Me.btnUpdateLogcat = New System.Windows.Forms.Button()
        Me.tpgDmesg = New System.Windows.Forms.TabPage()
        Me.btnSaveDmesgAsText = New System.Windows.Forms.Button()
        Me.btnUpdateDmesg = New System.Windows.Forms.Button()
        Me.rtbDmesg = New System.Windows.Forms.RichTextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.pgbUpdate = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1.SuspendLayout()
        Me.tpgLogcat.SuspendLayout()
        Me.tpgDmesg.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtbLogcat
        '
        Me.rtbLogcat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbLogcat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbLogcat.Location = New System.Drawing.Point(3, 57)
        Me.rtbLogcat.Name = "rtbLogcat"
        Me.rtbLogcat.ReadOnly = True
        Me.rtbLogcat.Size = New System.Drawing.Size(506, 218)
        Me.rtbLogcat.TabIndex = 2
        Me.rtbLogcat.Text = ""
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tpgLogcat)
        Me.TabControl1.Controls.Add(Me.tpgDmesg)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(523, 304)
        Me.TabControl1.TabIndex = 1
        '
        'tpgLogcat
        '
        Me.tpgLogcat.Controls.Add(Me.btnSaveLogcatAsText)
        Me.tpgLogcat.Controls.Add(Me.btnUpdateLogcat)
        Me.tpgLogcat.Controls.Add(Me.rtbLogcat)
        Me.tpgLogcat.Location = New System.Drawing.Point(4, 22)
        Me.tpgLogcat.Name = "tpgLogcat"
        Me.tpgLogcat.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgLogcat.Size = New System.Drawing.Size(515, 278)
        Me.tpgLogcat.TabIndex = 0
        Me.tpgLogcat.Text = "Logcat"
        Me.tpgLogcat.UseVisualStyleBackColor = True
        '
        'btnSaveLogcatAsText
        '
        Me.btnSaveLogcatAsText.Image = Global.Android_Ultimate_Toolbox_Pro.My.Resources.Resources.save_big
        Me.btnSaveLogcatAsText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveLogcatAsText.Location = New System.Drawing.Point(133, 6)
        Me.btnSaveLogcatAsText.Name = "btnSaveLogcatAsText"
        Me.btnSaveLogcatAsText.Size = New System.Drawing.Size(121, 45)
        Me.btnSaveLogcatAsText.TabIndex = 1
        Me.btnSaveLogcatAsText.Text = "Save as text..."
        Me.btnSaveLogcatAsText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveLogcatAsText.UseVisualStyleBackColor = True
        '
        'btnUpdateLogcat
        '
        Me.btnUpdateLogcat.Image = Global.Android_Ultimate_Toolbox_Pro.My.Resources.Resources.refresh_32
        Me.btnUpdateLogcat.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUpdateLogcat.Location = New System.Drawing.Point(6, 6)
        Me.btnUpdateLogcat.Name = "btnUpdateLogcat"
        Me.btnUpdateLogcat.Size = New System.Drawing.Size(121, 45)
        Me.btnUpdateLogcat.TabIndex = 0
        Me.btnUpdateLogcat.Text = "Update logcat"
        Me.btnUpdateLogcat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUpdateLogcat.UseVisualStyleBackColor = True
        '
        'tpgDmesg
        '
        Me.tpgDmesg.Controls.Add(Me.btnSaveDmesgAsText)
        Me.tpgDmesg.Controls.Add(Me.btnUpdateDmesg)
        Me.tpgDmesg.Controls.Add(Me.rtbDmesg)
        Me.tpgDmesg.Location = New System.Drawing.Point(4, 22)
        Me.tpgDmesg.Name = "tpgDmesg"
        Me.tpgDmesg.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDmesg.Size = New System.Drawing.Size(515, 278)
        Me.tpgDmesg.TabIndex = 1
        Me.tpgDmesg.Text = "Dmesg"
        Me.tpgDmesg.UseVisualStyleBackColor = True
        '
        'btnSaveDmesgAsText
        '
        Me.btnSaveDmesgAsText.Image = Global.Android_Ultimate_Toolbox_Pro.My.Resources.Resources.save_big
        Me.btnSaveDmesgAsText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveDmesgAsText.Location = New System.Drawing.Point(133, 6)
        Me.btnSaveDmesgAsText.Name = "btnSaveDmesgAsText"
        Me.btnSaveDmesgAsText.Size = New System.Drawing.Size(121, 45)
        Me.btnSaveDmesgAsText.TabIndex = 1
        Me.btnSaveDmesgAsText.Text = "Save as text..."
        Me.btnSaveDmesgAsText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveDmesgAsText.UseVisualStyleBackColor = True
        '
        'btnUpdateDmesg
        '
        Me.btnUpdateDmesg.Image = Global.Android_Ultimate_Toolbox_Pro.My.Resources.Resources.refresh_32
        Me.btnUpdateDmesg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUpdateDmesg.Location = New System.Drawing.Point(6, 6)
        Me.btnUpdateDmesg.Name = "btnUpdateDmesg"
        Me.btnUpdateDmesg.Size = New System.Drawing.Size(121, 45)
        Me.btnUpdateDmesg.TabIndex = 0
        Me.btnUpdateDmesg.Text = "Update dmesg"
        Me.btnUpdateDmesg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUpdateDmesg.UseVisualStyleBackColor = True
        '
        'rtbDmesg
        '
        Me.rtbDmesg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbDmesg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbDmesg.Location = New System.Drawing.Point(3, 57)
        Me.rtbDmesg.Name = "rtbDmesg"
        Me.rtbDmesg.ReadOnly = True
        Me.rtbDmesg.Size = New System.Drawing.Size(506, 231)
        Me.rtbDmesg.TabIndex = 2
        Me.rtbDmesg.Text = ""
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pgbUpdate, Me.ToolStripStatusLabel1, Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 319)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(547, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'pgbUpdate
        '
        Me.pgbUpdate.Enabled = False
        Me.pgbUpdate.Name = "pgbUpdate"
        Me.pgbUpdate.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(42, 17)
        Me.ToolStripStatusLabel1.Text = "Status:"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 17)
        Me.lblStatus.Text = "Ready"
        '
        'LoggerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 341)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LoggerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Logger"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.tpgLogcat.ResumeLayout(False)
        Me.tpgDmesg.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rtbLogcat As System.Windows.Forms.RichTextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpgLogcat As System.Windows.Forms.TabPage
    Friend WithEvents btnUpdateLogcat As System.Windows.Forms.Button
    Friend WithEvents tpgDmesg As System.Windows.Forms.TabPage
    Friend WithEvents btnSaveLogcatAsText As System.Windows.Forms.Button
    Friend WithEvents btnSaveDmesgAsText As System.Windows.Forms.Button
    Friend WithEvents btnUpdateDmesg As System.Windows.Forms.Button
    Friend WithEvents rtbDmesg As System.Windows.Forms.RichTextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents pgbUpdate As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
End Class
