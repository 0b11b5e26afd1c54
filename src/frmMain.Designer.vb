Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmbCatalogs As System.Windows.Forms.ComboBox
    Friend WithEvents lstTables As System.Windows.Forms.ListView
    Friend WithEvents chkbSelect As System.Windows.Forms.CheckBox
    Friend WithEvents chkbInsert As System.Windows.Forms.CheckBox
    Friend WithEvents chkbUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkbDelete As System.Windows.Forms.CheckBox
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbUsers As System.Windows.Forms.ComboBox
    Friend WithEvents lblRunTime As System.Windows.Forms.Label
    Friend WithEvents chkbClassYes As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtOutputDir As System.Windows.Forms.TextBox
    Friend WithEvents lblOutputDir As System.Windows.Forms.Label
    Friend WithEvents rtbResults As System.Windows.Forms.RichTextBox
    Friend WithEvents grpSP As System.Windows.Forms.GroupBox
    Friend WithEvents pnlGroup As System.Windows.Forms.Panel
    Friend WithEvents ContextCopySelect As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemUndo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom100 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom200 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom300 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuSelectDeselect As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemSelect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDeSelect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSPPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmbCatalogs = New System.Windows.Forms.ComboBox
        Me.lstTables = New System.Windows.Forms.ListView
        Me.ContextMenuSelectDeselect = New System.Windows.Forms.ContextMenu
        Me.MenuItemSelect = New System.Windows.Forms.MenuItem
        Me.MenuItemDeSelect = New System.Windows.Forms.MenuItem
        Me.MenuItemRefresh = New System.Windows.Forms.MenuItem
        Me.chkbSelect = New System.Windows.Forms.CheckBox
        Me.chkbInsert = New System.Windows.Forms.CheckBox
        Me.chkbUpdate = New System.Windows.Forms.CheckBox
        Me.grpSP = New System.Windows.Forms.GroupBox
        Me.chkbDelete = New System.Windows.Forms.CheckBox
        Me.btnRun = New System.Windows.Forms.Button
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbUsers = New System.Windows.Forms.ComboBox
        Me.lblRunTime = New System.Windows.Forms.Label
        Me.chkbClassYes = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtOutputDir = New System.Windows.Forms.TextBox
        Me.lblOutputDir = New System.Windows.Forms.Label
        Me.rtbResults = New System.Windows.Forms.RichTextBox
        Me.ContextCopySelect = New System.Windows.Forms.ContextMenu
        Me.MenuItemUndo = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItemCut = New System.Windows.Forms.MenuItem
        Me.MenuItemCopy = New System.Windows.Forms.MenuItem
        Me.MenuItemPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItemSelectAll = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom100 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom200 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom300 = New System.Windows.Forms.MenuItem
        Me.pnlGroup = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSPPrefix = New System.Windows.Forms.TextBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnBrowseOutput = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.grpSP.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbCatalogs
        '
        Me.cmbCatalogs.ItemHeight = 16
        Me.cmbCatalogs.Location = New System.Drawing.Point(88, 24)
        Me.cmbCatalogs.MaxDropDownItems = 15
        Me.cmbCatalogs.Name = "cmbCatalogs"
        Me.cmbCatalogs.Size = New System.Drawing.Size(297, 24)
        Me.cmbCatalogs.TabIndex = 2
        Me.cmbCatalogs.Text = "Catalog"
        '
        'lstTables
        '
        Me.lstTables.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right))
        Me.lstTables.ContextMenu = Me.ContextMenuSelectDeselect
        Me.lstTables.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTables.Location = New System.Drawing.Point(8, 48)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(631, 208)
        Me.lstTables.TabIndex = 4
        Me.lstTables.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuSelectDeselect
        '
        Me.ContextMenuSelectDeselect.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSelect, Me.MenuItemDeSelect, Me.MenuItemRefresh})
        '
        'MenuItemSelect
        '
        Me.MenuItemSelect.Index = 0
        Me.MenuItemSelect.Text = "Select All"
        '
        'MenuItemDeSelect
        '
        Me.MenuItemDeSelect.Index = 1
        Me.MenuItemDeSelect.Text = "De-Select All"
        '
        'MenuItemRefresh
        '
        Me.MenuItemRefresh.Index = 2
        Me.MenuItemRefresh.Text = "Refresh"
        '
        'chkbSelect
        '
        Me.chkbSelect.Location = New System.Drawing.Point(8, 24)
        Me.chkbSelect.Name = "chkbSelect"
        Me.chkbSelect.Size = New System.Drawing.Size(82, 24)
        Me.chkbSelect.TabIndex = 7
        Me.chkbSelect.Text = "Select"
        '
        'chkbInsert
        '
        Me.chkbInsert.Location = New System.Drawing.Point(8, 48)
        Me.chkbInsert.Name = "chkbInsert"
        Me.chkbInsert.Size = New System.Drawing.Size(82, 24)
        Me.chkbInsert.TabIndex = 8
        Me.chkbInsert.Text = "Insert"
        '
        'chkbUpdate
        '
        Me.chkbUpdate.Location = New System.Drawing.Point(82, 24)
        Me.chkbUpdate.Name = "chkbUpdate"
        Me.chkbUpdate.Size = New System.Drawing.Size(78, 24)
        Me.chkbUpdate.TabIndex = 9
        Me.chkbUpdate.Text = "Update"
        '
        'grpSP
        '
        Me.grpSP.BackColor = System.Drawing.SystemColors.Info
        Me.grpSP.Controls.Add(Me.chkbDelete)
        Me.grpSP.Controls.Add(Me.chkbUpdate)
        Me.grpSP.Controls.Add(Me.chkbInsert)
        Me.grpSP.Controls.Add(Me.chkbSelect)
        Me.grpSP.Location = New System.Drawing.Point(0, 0)
        Me.grpSP.Name = "grpSP"
        Me.grpSP.Size = New System.Drawing.Size(168, 80)
        Me.grpSP.TabIndex = 10
        Me.grpSP.TabStop = False
        Me.grpSP.Text = "SP Types"
        '
        'chkbDelete
        '
        Me.chkbDelete.Location = New System.Drawing.Point(82, 48)
        Me.chkbDelete.Name = "chkbDelete"
        Me.chkbDelete.Size = New System.Drawing.Size(72, 24)
        Me.chkbDelete.TabIndex = 10
        Me.chkbDelete.Text = "Delete"
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(40, 184)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(75, 23)
        Me.btnRun.TabIndex = 11
        Me.btnRun.Text = "Run"
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right))
        Me.ProgressBar.Location = New System.Drawing.Point(8, 264)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(806, 16)
        Me.ProgressBar.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Grant Exec "
        '
        'cmbUsers
        '
        Me.cmbUsers.Location = New System.Drawing.Point(8, 160)
        Me.cmbUsers.Name = "cmbUsers"
        Me.cmbUsers.Size = New System.Drawing.Size(144, 24)
        Me.cmbUsers.TabIndex = 20
        '
        'lblRunTime
        '
        Me.lblRunTime.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right))
        Me.lblRunTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblRunTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRunTime.ForeColor = System.Drawing.Color.Red
        Me.lblRunTime.Location = New System.Drawing.Point(8, 262)
        Me.lblRunTime.Name = "lblRunTime"
        Me.lblRunTime.Size = New System.Drawing.Size(806, 16)
        Me.lblRunTime.TabIndex = 21
        '
        'chkbClassYes
        '
        Me.chkbClassYes.Location = New System.Drawing.Point(8, 8)
        Me.chkbClassYes.Name = "chkbClassYes"
        Me.chkbClassYes.Size = New System.Drawing.Size(152, 24)
        Me.chkbClassYes.TabIndex = 23
        Me.chkbClassYes.Text = "Script Class Objects"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Info
        Me.GroupBox2.Controls.Add(Me.chkbClassYes)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 104)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 32)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        '
        'txtOutputDir
        '
        Me.txtOutputDir.Location = New System.Drawing.Point(503, 24)
        Me.txtOutputDir.Name = "txtOutputDir"
        Me.txtOutputDir.ReadOnly = True
        Me.txtOutputDir.Size = New System.Drawing.Size(232, 23)
        Me.txtOutputDir.TabIndex = 23
        '
        'lblOutputDir
        '
        Me.lblOutputDir.Location = New System.Drawing.Point(391, 28)
        Me.lblOutputDir.Name = "lblOutputDir"
        Me.lblOutputDir.Size = New System.Drawing.Size(112, 16)
        Me.lblOutputDir.TabIndex = 24
        Me.lblOutputDir.Text = "Output Directory "
        '
        'rtbResults
        '
        Me.rtbResults.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.rtbResults.ContextMenu = Me.ContextCopySelect
        Me.rtbResults.Location = New System.Drawing.Point(8, 280)
        Me.rtbResults.Name = "rtbResults"
        Me.rtbResults.Size = New System.Drawing.Size(811, 300)
        Me.rtbResults.TabIndex = 25
        Me.rtbResults.Text = ""
        '
        'ContextCopySelect
        '
        Me.ContextCopySelect.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemUndo, Me.MenuItem6, Me.MenuItemCut, Me.MenuItemCopy, Me.MenuItemPaste, Me.MenuItem7, Me.MenuItemSelectAll, Me.MenuItemZoom})
        '
        'MenuItemUndo
        '
        Me.MenuItemUndo.Index = 0
        Me.MenuItemUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.MenuItemUndo.Text = "Undo"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'MenuItemCut
        '
        Me.MenuItemCut.Index = 2
        Me.MenuItemCut.Text = "Cut"
        '
        'MenuItemCopy
        '
        Me.MenuItemCopy.Index = 3
        Me.MenuItemCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.MenuItemCopy.Text = "Copy"
        '
        'MenuItemPaste
        '
        Me.MenuItemPaste.Index = 4
        Me.MenuItemPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.MenuItemPaste.Text = "Paste"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 5
        Me.MenuItem7.Text = "-"
        '
        'MenuItemSelectAll
        '
        Me.MenuItemSelectAll.Index = 6
        Me.MenuItemSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MenuItemSelectAll.Text = "Select All"
        '
        'MenuItemZoom
        '
        Me.MenuItemZoom.Index = 7
        Me.MenuItemZoom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemZoom100, Me.MenuItemZoom200, Me.MenuItemZoom300})
        Me.MenuItemZoom.Text = "Zoom"
        '
        'MenuItemZoom100
        '
        Me.MenuItemZoom100.Index = 0
        Me.MenuItemZoom100.Shortcut = System.Windows.Forms.Shortcut.AltF1
        Me.MenuItemZoom100.Text = "Normal Size 100%"
        '
        'MenuItemZoom200
        '
        Me.MenuItemZoom200.Index = 1
        Me.MenuItemZoom200.Shortcut = System.Windows.Forms.Shortcut.AltF2
        Me.MenuItemZoom200.Text = "200%"
        '
        'MenuItemZoom300
        '
        Me.MenuItemZoom300.Index = 2
        Me.MenuItemZoom300.Shortcut = System.Windows.Forms.Shortcut.AltF3
        Me.MenuItemZoom300.Text = "300%"
        '
        'pnlGroup
        '
        Me.pnlGroup.Controls.Add(Me.Label3)
        Me.pnlGroup.Controls.Add(Me.txtSPPrefix)
        Me.pnlGroup.Controls.Add(Me.grpSP)
        Me.pnlGroup.Controls.Add(Me.GroupBox2)
        Me.pnlGroup.Controls.Add(Me.Label1)
        Me.pnlGroup.Controls.Add(Me.cmbUsers)
        Me.pnlGroup.Controls.Add(Me.btnRun)
        Me.pnlGroup.Location = New System.Drawing.Point(643, 48)
        Me.pnlGroup.Name = "pnlGroup"
        Me.pnlGroup.Size = New System.Drawing.Size(176, 208)
        Me.pnlGroup.TabIndex = 26
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "SP Prefix"
        '
        'txtSPPrefix
        '
        Me.txtSPPrefix.Location = New System.Drawing.Point(72, 80)
        Me.txtSPPrefix.Name = "txtSPPrefix"
        Me.txtSPPrefix.Size = New System.Drawing.Size(80, 23)
        Me.txtSPPrefix.TabIndex = 23
        Me.txtSPPrefix.Text = "fsp_"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(743, 24)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 28
        Me.btnBrowse.Text = "Browse"
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBrowseOutput.Location = New System.Drawing.Point(347, 588)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(144, 23)
        Me.btnBrowseOutput.TabIndex = 29
        Me.btnBrowseOutput.Text = "Browse Output Directory"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Databases"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(638, 8)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(176, 16)
        Me.lblVersion.TabIndex = 31
        Me.lblVersion.Text = "Label4"
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(8, 5)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(500, 16)
        Me.lblStatus.TabIndex = 27
        Me.lblStatus.Text = "lblStatus"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(831, 620)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.pnlGroup)
        Me.Controls.Add(Me.rtbResults)
        Me.Controls.Add(Me.lblOutputDir)
        Me.Controls.Add(Me.txtOutputDir)
        Me.Controls.Add(Me.lblRunTime)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.lstTables)
        Me.Controls.Add(Me.cmbCatalogs)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Main"
        Me.grpSP.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pnlGroup.ResumeLayout(False)
        Me.pnlGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
