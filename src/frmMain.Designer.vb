<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.pbDownload = New System.Windows.Forms.ToolStripProgressBar
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.grpMCU = New System.Windows.Forms.GroupBox
        Me.rbARM = New System.Windows.Forms.RadioButton
        Me.rbAVR = New System.Windows.Forms.RadioButton
        Me.rb8051 = New System.Windows.Forms.RadioButton
        Me.rbPIC32 = New System.Windows.Forms.RadioButton
        Me.rbdsPIC = New System.Windows.Forms.RadioButton
        Me.rbPIC = New System.Windows.Forms.RadioButton
        Me.dgv = New System.Windows.Forms.DataGridView
        Me.cxDeviceMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DownloadAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyURLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblDownloaded = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblSizeOnDisk = New System.Windows.Forms.Label
        Me.grpFilter = New System.Windows.Forms.GroupBox
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtFilter = New System.Windows.Forms.TextBox
        Me.chkShowDownloaded = New System.Windows.Forms.CheckBox
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.grpMCU.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cxDeviceMenu.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.pbDownload})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 357)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(294, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = False
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(157, 17)
        Me.lblStatus.Spring = True
        '
        'pbDownload
        '
        Me.pbDownload.Name = "pbDownload"
        Me.pbDownload.Size = New System.Drawing.Size(120, 16)
        Me.pbDownload.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(294, 24)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = My.Resources.Resources.Help
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.AboutToolStripMenuItem.Text = "About..."
        '
        'grpMCU
        '
        Me.grpMCU.Controls.Add(Me.rbARM)
        Me.grpMCU.Controls.Add(Me.rbAVR)
        Me.grpMCU.Controls.Add(Me.rb8051)
        Me.grpMCU.Controls.Add(Me.rbPIC32)
        Me.grpMCU.Controls.Add(Me.rbdsPIC)
        Me.grpMCU.Controls.Add(Me.rbPIC)
        Me.grpMCU.Location = New System.Drawing.Point(6, 27)
        Me.grpMCU.Name = "grpMCU"
        Me.grpMCU.Size = New System.Drawing.Size(104, 175)
        Me.grpMCU.TabIndex = 17
        Me.grpMCU.TabStop = False
        Me.grpMCU.Text = "MCU Family"
        '
        'rbARM
        '
        Me.rbARM.AutoSize = True
        Me.rbARM.Location = New System.Drawing.Point(23, 139)
        Me.rbARM.Name = "rbARM"
        Me.rbARM.Size = New System.Drawing.Size(49, 17)
        Me.rbARM.TabIndex = 5
        Me.rbARM.Text = "ARM"
        Me.rbARM.UseVisualStyleBackColor = True
        '
        'rbAVR
        '
        Me.rbAVR.AutoSize = True
        Me.rbAVR.Location = New System.Drawing.Point(23, 116)
        Me.rbAVR.Name = "rbAVR"
        Me.rbAVR.Size = New System.Drawing.Size(47, 17)
        Me.rbAVR.TabIndex = 4
        Me.rbAVR.Text = "AVR"
        Me.rbAVR.UseVisualStyleBackColor = True
        '
        'rb8051
        '
        Me.rb8051.AutoSize = True
        Me.rb8051.Location = New System.Drawing.Point(23, 93)
        Me.rb8051.Name = "rb8051"
        Me.rb8051.Size = New System.Drawing.Size(49, 17)
        Me.rb8051.TabIndex = 3
        Me.rb8051.Text = "8051"
        Me.rb8051.UseVisualStyleBackColor = True
        '
        'rbPIC32
        '
        Me.rbPIC32.AutoSize = True
        Me.rbPIC32.Location = New System.Drawing.Point(23, 70)
        Me.rbPIC32.Name = "rbPIC32"
        Me.rbPIC32.Size = New System.Drawing.Size(54, 17)
        Me.rbPIC32.TabIndex = 2
        Me.rbPIC32.Text = "PIC32"
        Me.rbPIC32.UseVisualStyleBackColor = True
        '
        'rbdsPIC
        '
        Me.rbdsPIC.AutoSize = True
        Me.rbdsPIC.Location = New System.Drawing.Point(23, 47)
        Me.rbdsPIC.Name = "rbdsPIC"
        Me.rbdsPIC.Size = New System.Drawing.Size(53, 17)
        Me.rbdsPIC.TabIndex = 1
        Me.rbdsPIC.Text = "dsPIC"
        Me.rbdsPIC.UseVisualStyleBackColor = True
        '
        'rbPIC
        '
        Me.rbPIC.AutoSize = True
        Me.rbPIC.Location = New System.Drawing.Point(23, 24)
        Me.rbPIC.Name = "rbPIC"
        Me.rbPIC.Size = New System.Drawing.Size(42, 17)
        Me.rbPIC.TabIndex = 0
        Me.rbPIC.Text = "PIC"
        Me.rbPIC.UseVisualStyleBackColor = True
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeColumns = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.ColumnHeadersVisible = False
        Me.dgv.GridColor = System.Drawing.SystemColors.Window
        Me.dgv.Location = New System.Drawing.Point(120, 34)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(166, 241)
        Me.dgv.TabIndex = 20
        '
        'cxDeviceMenu
        '
        Me.cxDeviceMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.DownloadToolStripMenuItem, Me.DownloadAllToolStripMenuItem, Me.CopyURLToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.cxDeviceMenu.Name = "ContextMenuStrip1"
        Me.cxDeviceMenu.Size = New System.Drawing.Size(146, 114)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = My.Resources.Resources.openHS
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'DownloadToolStripMenuItem
        '
        Me.DownloadToolStripMenuItem.Image = CType(resources.GetObject("DownloadToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DownloadToolStripMenuItem.Name = "DownloadToolStripMenuItem"
        Me.DownloadToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.DownloadToolStripMenuItem.Text = "Download"
        '
        'DownloadAllToolStripMenuItem
        '
        Me.DownloadAllToolStripMenuItem.Image = My.Resources.Resources.DownloadHS
        Me.DownloadAllToolStripMenuItem.Name = "DownloadAllToolStripMenuItem"
        Me.DownloadAllToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.DownloadAllToolStripMenuItem.Text = "Download All"
        '
        'CopyURLToolStripMenuItem
        '
        Me.CopyURLToolStripMenuItem.Image = My.Resources.Resources.clipboard
        Me.CopyURLToolStripMenuItem.Name = "CopyURLToolStripMenuItem"
        Me.CopyURLToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.CopyURLToolStripMenuItem.Text = "Copy URL"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = My.Resources.Resources.DeleteHS
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblTotal)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 208)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(104, 42)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Total"
        '
        'lblTotal
        '
        Me.lblTotal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(10, 18)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(88, 13)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.Text = "0"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblDownloaded)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 256)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(104, 42)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Downloaded"
        '
        'lblDownloaded
        '
        Me.lblDownloaded.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDownloaded.Location = New System.Drawing.Point(13, 18)
        Me.lblDownloaded.Name = "lblDownloaded"
        Me.lblDownloaded.Size = New System.Drawing.Size(85, 13)
        Me.lblDownloaded.TabIndex = 0
        Me.lblDownloaded.Text = "0"
        Me.lblDownloaded.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblSizeOnDisk)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 304)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(104, 42)
        Me.GroupBox4.TabIndex = 25
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Size on disk"
        '
        'lblSizeOnDisk
        '
        Me.lblSizeOnDisk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSizeOnDisk.Location = New System.Drawing.Point(10, 18)
        Me.lblSizeOnDisk.Name = "lblSizeOnDisk"
        Me.lblSizeOnDisk.Size = New System.Drawing.Size(88, 13)
        Me.lblSizeOnDisk.TabIndex = 0
        Me.lblSizeOnDisk.Text = "0.00 MB"
        Me.lblSizeOnDisk.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.btnClear)
        Me.grpFilter.Controls.Add(Me.txtFilter)
        Me.grpFilter.Location = New System.Drawing.Point(120, 304)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(166, 42)
        Me.grpFilter.TabIndex = 26
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        '
        'btnClear
        '
        Me.btnClear.Image = My.Resources.Resources.DeleteHS
        Me.btnClear.Location = New System.Drawing.Point(134, 13)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(27, 23)
        Me.btnClear.TabIndex = 24
        Me.tip.SetToolTip(Me.btnClear, "Clear filter")
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'txtFilter
        '
        Me.txtFilter.Location = New System.Drawing.Point(6, 15)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(122, 21)
        Me.txtFilter.TabIndex = 23
        '
        'chkShowDownloaded
        '
        Me.chkShowDownloaded.AutoSize = True
        Me.chkShowDownloaded.Location = New System.Drawing.Point(126, 281)
        Me.chkShowDownloaded.Name = "chkShowDownloaded"
        Me.chkShowDownloaded.Size = New System.Drawing.Size(136, 17)
        Me.chkShowDownloaded.TabIndex = 28
        Me.chkShowDownloaded.Text = "Show downloaded only"
        Me.chkShowDownloaded.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 379)
        Me.Controls.Add(Me.chkShowDownloaded)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.grpMCU)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.grpMCU.ResumeLayout(False)
        Me.grpMCU.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cxDeviceMenu.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pbDownload As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpMCU As System.Windows.Forms.GroupBox
    Friend WithEvents rbARM As System.Windows.Forms.RadioButton
    Friend WithEvents rbAVR As System.Windows.Forms.RadioButton
    Friend WithEvents rb8051 As System.Windows.Forms.RadioButton
    Friend WithEvents rbPIC32 As System.Windows.Forms.RadioButton
    Friend WithEvents rbdsPIC As System.Windows.Forms.RadioButton
    Friend WithEvents rbPIC As System.Windows.Forms.RadioButton
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDownloaded As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSizeOnDisk As System.Windows.Forms.Label
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents chkShowDownloaded As System.Windows.Forms.CheckBox
    Friend WithEvents cxDeviceMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tip As System.Windows.Forms.ToolTip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyURLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
