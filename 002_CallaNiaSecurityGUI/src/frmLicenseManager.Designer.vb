<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenseManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenseManager))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CM_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_Seperator5 = New System.Windows.Forms.ToolStripSeparator
        Me.CM_Default = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_RemoveDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_ReleaseLicense = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_Seperator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CM_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_Seperator2 = New System.Windows.Forms.ToolStripSeparator
        Me.CM_StopService = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_StartService = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_Seperator3 = New System.Windows.Forms.ToolStripSeparator
        Me.CM_BorrowLicense = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_ReturnBorrowedLicesne = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_RenewBorrowedLicense = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_DeactivateLicense = New System.Windows.Forms.ToolStripMenuItem
        Me.CM_Seperator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.TB_AddWizard = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.TB_Refresh = New System.Windows.Forms.ToolStripButton
        Me.TB_StopServer = New System.Windows.Forms.ToolStripButton
        Me.TB_StartServer = New System.Windows.Forms.ToolStripButton
        Me.PanelPropertyBrowser = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabProperties = New System.Windows.Forms.TabPage
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid
        Me.TabFeatures = New System.Windows.Forms.TabPage
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.cId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabAuthorizedUsers = New System.Windows.Forms.TabPage
        Me.DataGridViewAuthorizedUsers = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MNU_View = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_Seperator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MNU_LockingDevices = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_LogFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_LicenseFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_Seperator2 = New System.Windows.Forms.ToolStripSeparator
        Me.OutputWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolbarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_HelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_Seperator5 = New System.Windows.Forms.ToolStripSeparator
        Me.MNU_HelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.BackgroundWorkerRefresh = New System.ComponentModel.BackgroundWorker
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.PanelOutput = New System.Windows.Forms.Panel
        Me.TextBoxOutput = New System.Windows.Forms.TextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.BackgroundWorkerStartServer = New System.ComponentModel.BackgroundWorker
        Me.UltraTree1 = New Infragistics.Win.UltraWinTree.UltraTree
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.PanelPropertyBrowser.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabProperties.SuspendLayout()
        Me.TabFeatures.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabAuthorizedUsers.SuspendLayout()
        CType(Me.DataGridViewAuthorizedUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PanelOutput.SuspendLayout()
        CType(Me.UltraTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CM_Print, Me.CM_Seperator5, Me.CM_Default, Me.CM_RemoveDefault, Me.CM_ReleaseLicense, Me.CM_Seperator1, Me.CM_Delete, Me.CM_Seperator2, Me.CM_StopService, Me.CM_StartService, Me.CM_Refresh, Me.CM_Seperator3, Me.CM_BorrowLicense, Me.CM_ReturnBorrowedLicesne, Me.CM_RenewBorrowedLicense, Me.CM_DeactivateLicense, Me.CM_Seperator4})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'CM_Print
        '
        resources.ApplyResources(Me.CM_Print, "CM_Print")
        Me.CM_Print.Name = "CM_Print"
        '
        'CM_Seperator5
        '
        Me.CM_Seperator5.Name = "CM_Seperator5"
        resources.ApplyResources(Me.CM_Seperator5, "CM_Seperator5")
        '
        'CM_Default
        '
        resources.ApplyResources(Me.CM_Default, "CM_Default")
        Me.CM_Default.Name = "CM_Default"
        '
        'CM_RemoveDefault
        '
        resources.ApplyResources(Me.CM_RemoveDefault, "CM_RemoveDefault")
        Me.CM_RemoveDefault.Name = "CM_RemoveDefault"
        '
        'CM_ReleaseLicense
        '
        resources.ApplyResources(Me.CM_ReleaseLicense, "CM_ReleaseLicense")
        Me.CM_ReleaseLicense.Name = "CM_ReleaseLicense"
        '
        'CM_Seperator1
        '
        Me.CM_Seperator1.Name = "CM_Seperator1"
        resources.ApplyResources(Me.CM_Seperator1, "CM_Seperator1")
        '
        'CM_Delete
        '
        resources.ApplyResources(Me.CM_Delete, "CM_Delete")
        Me.CM_Delete.Name = "CM_Delete"
        '
        'CM_Seperator2
        '
        Me.CM_Seperator2.Name = "CM_Seperator2"
        resources.ApplyResources(Me.CM_Seperator2, "CM_Seperator2")
        '
        'CM_StopService
        '
        resources.ApplyResources(Me.CM_StopService, "CM_StopService")
        Me.CM_StopService.Name = "CM_StopService"
        '
        'CM_StartService
        '
        resources.ApplyResources(Me.CM_StartService, "CM_StartService")
        Me.CM_StartService.Name = "CM_StartService"
        '
        'CM_Refresh
        '
        resources.ApplyResources(Me.CM_Refresh, "CM_Refresh")
        Me.CM_Refresh.Name = "CM_Refresh"
        '
        'CM_Seperator3
        '
        Me.CM_Seperator3.Name = "CM_Seperator3"
        resources.ApplyResources(Me.CM_Seperator3, "CM_Seperator3")
        '
        'CM_BorrowLicense
        '
        resources.ApplyResources(Me.CM_BorrowLicense, "CM_BorrowLicense")
        Me.CM_BorrowLicense.Name = "CM_BorrowLicense"
        '
        'CM_ReturnBorrowedLicesne
        '
        resources.ApplyResources(Me.CM_ReturnBorrowedLicesne, "CM_ReturnBorrowedLicesne")
        Me.CM_ReturnBorrowedLicesne.Name = "CM_ReturnBorrowedLicesne"
        '
        'CM_RenewBorrowedLicense
        '
        resources.ApplyResources(Me.CM_RenewBorrowedLicense, "CM_RenewBorrowedLicense")
        Me.CM_RenewBorrowedLicense.Name = "CM_RenewBorrowedLicense"
        '
        'CM_DeactivateLicense
        '
        Me.CM_DeactivateLicense.Name = "CM_DeactivateLicense"
        resources.ApplyResources(Me.CM_DeactivateLicense, "CM_DeactivateLicense")
        '
        'CM_Seperator4
        '
        Me.CM_Seperator4.Name = "CM_Seperator4"
        resources.ApplyResources(Me.CM_Seperator4, "CM_Seperator4")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TB_AddWizard, Me.ToolStripSeparator3, Me.TB_Refresh, Me.TB_StopServer, Me.TB_StartServer})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'TB_AddWizard
        '
        Me.TB_AddWizard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TB_AddWizard, "TB_AddWizard")
        Me.TB_AddWizard.Name = "TB_AddWizard"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'TB_Refresh
        '
        Me.TB_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TB_Refresh, "TB_Refresh")
        Me.TB_Refresh.Name = "TB_Refresh"
        '
        'TB_StopServer
        '
        Me.TB_StopServer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TB_StopServer, "TB_StopServer")
        Me.TB_StopServer.Name = "TB_StopServer"
        '
        'TB_StartServer
        '
        Me.TB_StartServer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TB_StartServer, "TB_StartServer")
        Me.TB_StartServer.Name = "TB_StartServer"
        '
        'PanelPropertyBrowser
        '
        Me.PanelPropertyBrowser.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.PanelPropertyBrowser, "PanelPropertyBrowser")
        Me.PanelPropertyBrowser.Name = "PanelPropertyBrowser"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabProperties)
        Me.TabControl1.Controls.Add(Me.TabFeatures)
        Me.TabControl1.Controls.Add(Me.TabAuthorizedUsers)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabProperties
        '
        Me.TabProperties.BackColor = System.Drawing.Color.Transparent
        Me.TabProperties.Controls.Add(Me.PropertyGrid1)
        resources.ApplyResources(Me.TabProperties, "TabProperties")
        Me.TabProperties.Name = "TabProperties"
        Me.TabProperties.UseVisualStyleBackColor = True
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PropertyGrid1, "PropertyGrid1")
        Me.PropertyGrid1.Name = "PropertyGrid1"
        '
        'TabFeatures
        '
        Me.TabFeatures.BackColor = System.Drawing.Color.Transparent
        Me.TabFeatures.Controls.Add(Me.DataGridView1)
        resources.ApplyResources(Me.TabFeatures, "TabFeatures")
        Me.TabFeatures.Name = "TabFeatures"
        Me.TabFeatures.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cId, Me.cName})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'cId
        '
        resources.ApplyResources(Me.cId, "cId")
        Me.cId.Name = "cId"
        Me.cId.ReadOnly = True
        '
        'cName
        '
        resources.ApplyResources(Me.cName, "cName")
        Me.cName.Name = "cName"
        Me.cName.ReadOnly = True
        '
        'TabAuthorizedUsers
        '
        Me.TabAuthorizedUsers.Controls.Add(Me.DataGridViewAuthorizedUsers)
        resources.ApplyResources(Me.TabAuthorizedUsers, "TabAuthorizedUsers")
        Me.TabAuthorizedUsers.Name = "TabAuthorizedUsers"
        Me.TabAuthorizedUsers.UseVisualStyleBackColor = True
        '
        'DataGridViewAuthorizedUsers
        '
        Me.DataGridViewAuthorizedUsers.AllowUserToResizeColumns = False
        Me.DataGridViewAuthorizedUsers.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.DataGridViewAuthorizedUsers.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewAuthorizedUsers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridViewAuthorizedUsers.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewAuthorizedUsers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewAuthorizedUsers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewAuthorizedUsers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewAuthorizedUsers.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.DataGridViewAuthorizedUsers, "DataGridViewAuthorizedUsers")
        Me.DataGridViewAuthorizedUsers.MultiSelect = False
        Me.DataGridViewAuthorizedUsers.Name = "DataGridViewAuthorizedUsers"
        Me.DataGridViewAuthorizedUsers.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewAuthorizedUsers.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewAuthorizedUsers.RowHeadersVisible = False
        Me.DataGridViewAuthorizedUsers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_View, Me.MNU_Help})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'MNU_View
        '
        Me.MNU_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_Refresh, Me.MNU_Seperator1, Me.MNU_LockingDevices, Me.MNU_LogFile, Me.MNU_LicenseFolder, Me.MNU_Seperator2, Me.OutputWindowToolStripMenuItem, Me.ToolbarToolStripMenuItem})
        Me.MNU_View.Name = "MNU_View"
        resources.ApplyResources(Me.MNU_View, "MNU_View")
        '
        'MNU_Refresh
        '
        resources.ApplyResources(Me.MNU_Refresh, "MNU_Refresh")
        Me.MNU_Refresh.Name = "MNU_Refresh"
        '
        'MNU_Seperator1
        '
        Me.MNU_Seperator1.Name = "MNU_Seperator1"
        resources.ApplyResources(Me.MNU_Seperator1, "MNU_Seperator1")
        '
        'MNU_LockingDevices
        '
        resources.ApplyResources(Me.MNU_LockingDevices, "MNU_LockingDevices")
        Me.MNU_LockingDevices.Name = "MNU_LockingDevices"
        '
        'MNU_LogFile
        '
        resources.ApplyResources(Me.MNU_LogFile, "MNU_LogFile")
        Me.MNU_LogFile.Name = "MNU_LogFile"
        '
        'MNU_LicenseFolder
        '
        resources.ApplyResources(Me.MNU_LicenseFolder, "MNU_LicenseFolder")
        Me.MNU_LicenseFolder.Name = "MNU_LicenseFolder"
        '
        'MNU_Seperator2
        '
        Me.MNU_Seperator2.Name = "MNU_Seperator2"
        resources.ApplyResources(Me.MNU_Seperator2, "MNU_Seperator2")
        '
        'OutputWindowToolStripMenuItem
        '
        Me.OutputWindowToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.OutputWindowToolStripMenuItem, "OutputWindowToolStripMenuItem")
        Me.OutputWindowToolStripMenuItem.Name = "OutputWindowToolStripMenuItem"
        '
        'ToolbarToolStripMenuItem
        '
        Me.ToolbarToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.ToolbarToolStripMenuItem, "ToolbarToolStripMenuItem")
        Me.ToolbarToolStripMenuItem.Name = "ToolbarToolStripMenuItem"
        '
        'MNU_Help
        '
        Me.MNU_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_HelpContents, Me.MNU_Seperator5, Me.MNU_HelpAbout})
        Me.MNU_Help.Name = "MNU_Help"
        resources.ApplyResources(Me.MNU_Help, "MNU_Help")
        '
        'MNU_HelpContents
        '
        resources.ApplyResources(Me.MNU_HelpContents, "MNU_HelpContents")
        Me.MNU_HelpContents.Name = "MNU_HelpContents"
        '
        'MNU_Seperator5
        '
        Me.MNU_Seperator5.Name = "MNU_Seperator5"
        resources.ApplyResources(Me.MNU_Seperator5, "MNU_Seperator5")
        '
        'MNU_HelpAbout
        '
        Me.MNU_HelpAbout.Name = "MNU_HelpAbout"
        resources.ApplyResources(Me.MNU_HelpAbout, "MNU_HelpAbout")
        '
        'BackgroundWorkerRefresh
        '
        Me.BackgroundWorkerRefresh.WorkerReportsProgress = True
        Me.BackgroundWorkerRefresh.WorkerSupportsCancellation = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'PanelOutput
        '
        Me.PanelOutput.Controls.Add(Me.TextBoxOutput)
        resources.ApplyResources(Me.PanelOutput, "PanelOutput")
        Me.PanelOutput.Name = "PanelOutput"
        '
        'TextBoxOutput
        '
        resources.ApplyResources(Me.TextBoxOutput, "TextBoxOutput")
        Me.TextBoxOutput.Name = "TextBoxOutput"
        '
        'Splitter1
        '
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'Splitter2
        '
        resources.ApplyResources(Me.Splitter2, "Splitter2")
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.TabStop = False
        '
        'UltraTree1
        '
        Me.UltraTree1.BorderStyle = CType(15, Infragistics.Win.UIElementBorderStyle)
        Me.UltraTree1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.UltraTree1.DisplayStyle = CType(2, Infragistics.Win.UltraWinTree.UltraTreeDisplayStyle)
        resources.ApplyResources(Me.UltraTree1, "UltraTree1")
        Me.UltraTree1.HideExpansionIndicators = CType(1, Infragistics.Win.UltraWinTree.HideExpansionIndicators)
        Me.UltraTree1.HideSelection = False
        Me.UltraTree1.Name = "UltraTree1"
        '
        'frmLicenseManager
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelPropertyBrowser)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.UltraTree1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.PanelOutput)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenseManager"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.PanelPropertyBrowser.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabProperties.ResumeLayout(False)
        Me.TabFeatures.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabAuthorizedUsers.ResumeLayout(False)
        CType(Me.DataGridViewAuthorizedUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelOutput.ResumeLayout(False)
        Me.PanelOutput.PerformLayout()
        CType(Me.UltraTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TB_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents PanelPropertyBrowser As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabProperties As System.Windows.Forms.TabPage
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents TabFeatures As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MNU_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_HelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_HelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorkerRefresh As System.ComponentModel.BackgroundWorker
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MNU_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CM_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelOutput As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents MNU_Seperator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolbarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_LogFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_LicenseFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Seperator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CM_Default As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_Seperator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB_AddWizard As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MNU_Seperator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TB_StartServer As System.Windows.Forms.ToolStripButton
    Friend WithEvents TB_StopServer As System.Windows.Forms.ToolStripButton
    Friend WithEvents CM_Seperator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CM_StopService As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_StartService As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorkerStartServer As System.ComponentModel.BackgroundWorker
    Friend WithEvents CM_ReleaseLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_RemoveDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBoxOutput As System.Windows.Forms.TextBox
    Friend WithEvents CM_BorrowLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_Seperator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CM_ReturnBorrowedLicesne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_RenewBorrowedLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_Seperator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CM_DeactivateLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_LockingDevices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CM_Seperator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UltraTree1 As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents TabAuthorizedUsers As System.Windows.Forms.TabPage
    Friend WithEvents DataGridViewAuthorizedUsers As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
