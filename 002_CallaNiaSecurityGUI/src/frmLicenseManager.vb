' Shows the security configuration, its servers and their licenses in a tree, and lets the user
' inspect and act on them: delete, set or remove a default, borrow, return, renew, release,
' deactivate, add through a wizard, and start or stop the local service. Nothing loads until the
' form is first shown. Initialize then builds the configuration object and calls RefreshData,
' which clears the view and refreshes the servers on a background worker; its completion handler
' rebuilds the tree and the menu state. The m_Processing flag, set by BeginProcessing and cleared
' by EndProcessing, brackets every background run: while it is set, most actions return at once
' and the window refuses to close. In license-request mode, closing chooses a license that matches
' the requested OEM and product ids and stores it in SLicenseRequestData; closing also saves the
' window layout.
Imports CallaNia.SecSystem.SecInterfaces
Imports CallaNia.SecSystem.SecClasses
Imports System.Runtime.InteropServices
Imports System.IO
Imports Infragistics.Win.UltraWinTree
''' <summary>
''' Main window for license management. It runs either as the client or as the server tool, and
''' optionally as a license picker for a calling application.
''' </summary>
Friend Class frmLicenseManager
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' A new timer is created by each BeginProcessing call and ticks every 200 ms to advance the
    ''' progress bar. EndProcessing or the closing handler stops it, disposes it and sets it back to
    ''' Nothing.
    ''' </summary>
    Private WithEvents m_ProgressTimer As Timer
    Dim m_Help As HTMLHelp
    Private WithEvents m_Configuration As Configuration

    ''' <summary>
    ''' These delegates let WriteFeedback and SetProgress call themselves again through Invoke, so
    ''' the control update runs on the thread that owns the form.
    ''' </summary>
    Public Delegate Sub SetProgressCallback()
    Public Delegate Sub SetTextCallback(ByVal text As String)

    ''' <summary>
    ''' Both pages are captured once in the constructor so that ClearTabs can take them out of the
    ''' tab control and AfterSelect can add them back when a license is selected.
    ''' </summary>
    Dim m_FeaturesTabPage As TabPage
    Dim m_AuthorizedUsersTabPage As TabPage

    ''' <summary>
    ''' True from BeginProcessing until EndProcessing. Delete, add, default, borrow, return, renew,
    ''' release and refresh all exit early while it is set, SetGuiState does nothing, and
    ''' FormClosing cancels the close.
    ''' </summary>
    Dim m_Processing As Boolean
    ''' <summary>
    ''' The requested OEM id and product id, compared with License.OEMId and License.ProductType by
    ''' GetLicRequestLicense. Both stay -1 unless the constructor sets them.
    ''' </summary>
    Private m_LR_OemId As Integer = -1
    Private m_LR_ProductId As Integer = -1
    ''' <summary>
    ''' Build date of the calling product. A license whose SmcExpiryDate is on or before this date
    ''' is rejected when closing in license-request mode.
    ''' </summary>
    Private m_LR_BuildDate As Date
    ''' <summary>
    ''' Changes three things: RestoreSettings forces a normal window, EndProcessing shows the
    ''' select-a-license status text, and FormClosing runs the license selection checks.
    ''' </summary>
    Private m_IsLicenseRequest As Boolean
    Private m_Images As images
    ''' <summary>
    ''' Guards Initialize so that a second Shown event does not rebuild the configuration or start
    ''' another refresh.
    ''' </summary>
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Passed to the configuration constructors, to the trusted-storage error dialog and to the
    ''' repair-file routine.
    ''' </summary>
    Private _LicenseManager As IDrarimexSecLicenseMgr = Nothing
    Private m_UserAppSettings As UserAppSettings
    Private m_NodeText As String
    Private m_CanDrop As Boolean

    ''' <summary>
    ''' The ids arrive ByRef but are only copied into fields. The order matters: the license-request
    ''' flag is stored before EndProcessing reads it, and the tab pages are captured before
    ''' ClearTabs removes them.
    ''' </summary>
    Sub New(ByRef OEMId As Integer, ByRef ProductId As Integer, ByVal IsClient As Boolean, _
    ByVal IsLicenseRequest As Boolean, ByVal BuildDate As Date)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_IsLicenseRequest = IsLicenseRequest
        m_LR_BuildDate = BuildDate
        m_LR_OemId = OEMId
        m_LR_ProductId = ProductId
        m_Images = New images

        ' Stays Cancel unless FormClosing sets OK, which it does on every close that is not
        ' blocked by processing.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel



        If IsClient Then
            Me.Text = My.Resources.AppNameClient
        Else
            Me.Text = My.Resources.AppNameServer
        End If
        m_IsClient = IsClient
        ' Puts menus, toolbar, tree and status text into the idle state. No timer exists yet, so
        ' the timer cleanup inside it is skipped.
        EndProcessing()

        ' Expects the designer's order: configuration tab at index 0, features tab at 1,
        ' authorized users tab at 2. The pages must be read here, before ClearTabs removes them
        ' from the control.
        m_FeaturesTabPage = TabControl1.TabPages(1)
        m_AuthorizedUsersTabPage = TabControl1.TabPages(2)
        ClearTabs()

        Control.CheckForIllegalCrossThreadCalls = False
        m_UserAppSettings = New UserAppSettings

        ' The help object is created with the client flag, so help opens for the matching variant.
        m_Help = New HTMLHelp(m_IsClient)

        'Ensure propertgrid toolbar is not visible.
        PropertyGrid1.ToolbarVisible = False

        ' IsWow64Process reports False only for a native 64-bit process on a 64-bit OS, so "
        ' (X64)" is appended only in that case. isWow64 starts as True, so a call that fails or
        ' throws leaves the title unchanged.
        If WinApi.IsPlatformX64 Then
            Try
                Dim isWow64 As Boolean = True
                WinApi.IsWow64Process(Process.GetCurrentProcess.Handle, isWow64)
                If isWow64 = False Then
                    Me.Text = Me.Text & " (X64)"
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Removes every page after index 0 one at a time until only the configuration tab remains. The
    ''' features and authorized-users pages survive in their fields so they can be added back.
    ''' </summary>
    Private Sub ClearTabs()
        'We don't do (0) as this the configuration tab.
        While TabControl1.TabPages.Count > 1
            Try
                TabControl1.TabPages.RemoveAt(1)
            Catch ex As Exception
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Loading is deferred to Shown so that the window is already on screen while the configuration
    ''' is built and the first refresh starts.
    ''' </summary>
    Private Sub frmLicenseManager_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Initialize()
    End Sub

    ''' <summary>
    ''' Builds the client or server configuration; the first argument is the inverse of IsClient.
    ''' Tampered or corrupt trusted storage sends the user to the repair dialog and then closes this
    ''' form. Any other construction error is shown as a message and also closes the form. Only a
    ''' successful construction reaches RefreshData.
    ''' </summary>
    Private Sub Initialize()
        If m_Initialized Then Exit Sub
        m_Initialized = True

        ' Size, position and panel layout are restored before the slower configuration work, so
        ' the window does not jump after it has loaded.
        Me.RestoreSettings()

        Dim oSecConfig As IDrarimexSecConfigMgr = Nothing
        Dim needsRefresh As Boolean = False
        Try
            If IsClient Then
                ' Uses the current culture's LCID, so the configuration is created for the user's
                ' UI language.
                m_Configuration = New Configuration(Not IsClient, _
                    System.Windows.Forms.Application.CurrentCulture.LCID, _
                    _LicenseManager, oSecConfig)
            Else
                m_Configuration = New ServerConfiguration(Not IsClient, _
                    System.Windows.Forms.Application.CurrentCulture.LCID, _
                    _LicenseManager, oSecConfig)
            End If

        Catch ex As DrarimexSecTamperedTSException
            needsRefresh = True
        Catch ex2 As DrarimexSecCorruptTSException
            needsRefresh = True
        Catch ex3 As Exception
            Utilities.ShowError(ex3.Message)
            Me.Close()
            Exit Sub
        End Try
        ' Reached only for the two trusted-storage exceptions. It reads oSecConfig.LogFilePath
        ' from the variable passed to the failed constructor.
        If needsRefresh Then
            ' The main window is hidden before the modal error dialog appears and is closed after
            ' the dialog returns, whatever the user chose.
            Me.Hide()
            Dim dlg As New frmTrustedStorageError(oSecConfig.LogFilePath, _LicenseManager)
            dlg.ShowDialog(Me)
            Me.Close()
            Exit Sub
        End If
        RefreshData()
    End Sub

    ''' <summary>
    ''' Same repair action as the About menu item reached with Ctrl or Shift held.
    ''' </summary>
    Private Sub CleanTrustedStorage()
        frmTrustedStorageError.ActivateRepairFile(_LicenseManager)
    End Sub
    ''' <summary>
    ''' The configuration raises feedback events, possibly from the refresh worker's thread.
    ''' WriteFeedback moves them to the UI thread when needed.
    ''' </summary>
    Private Sub m_Configuration_OnSetFeedback(ByVal Sender As Object, ByVal e As SetFeedbackEventArgs) Handles m_Configuration.OnSetFeedback
        WriteFeedback(e.Message)
    End Sub

    Friend ReadOnly Property UserAppSettings() As UserAppSettings
        Get
            Return m_UserAppSettings
        End Get
    End Property

    Private m_IsClient As Boolean
    Public ReadOnly Property IsClient() As Boolean
        Get
            Return m_IsClient
        End Get
    End Property


    ''' <summary>
    ''' A minimized state is never restored. In license-request mode the window is always forced to
    ''' Normal. Saved bounds apply only when the state is Normal. A saved Left and Top of (0, 0)
    ''' means no saved position and centres the window. For example, Left=0 and Top=0 gives
    ''' CenterScreen, while Left=0 and Top=40 gives a manual location of (0, 40).
    ''' </summary>
    Private Sub RestoreSettings()
        If Not m_IsLicenseRequest Then
            'Lets make sure that the Window was not left minimised.
            If Me.UserAppSettings.LicenseManagerWindowState = System.Windows.Forms.FormWindowState.Minimized Then
                Me.UserAppSettings.LicenseManagerWindowState = System.Windows.Forms.FormWindowState.Normal
            End If

        Else
            Me.UserAppSettings.LicenseManagerWindowState = System.Windows.Forms.FormWindowState.Normal
            'So license request dialog always appears above license manager
            Me.TopLevel = True

        End If
        Me.WindowState = Me.UserAppSettings.LicenseManagerWindowState
        If Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            Me.Size = New System.Drawing.Size(Me.UserAppSettings.LicenseManagerWidth, Me.UserAppSettings.LicenseManagerHeight)
            If Me.UserAppSettings.LicenseManagerLeft = 0 AndAlso Me.UserAppSettings.LicenseManagerTop = 0 Then
                Me.StartPosition = FormStartPosition.CenterScreen
            Else
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = New System.Drawing.Point(Me.UserAppSettings.LicenseManagerLeft, Me.UserAppSettings.LicenseManagerTop)
            End If
        End If

        ' Panel height, tree width and the output/toolbar menu checks are applied in every window
        ' state, including Maximized.
        Me.PanelOutput.Height = Me.UserAppSettings.OutputWindowHeight
        Me.UltraTree1.Width = Me.UserAppSettings.TreeWidth

        Me.OutputWindowToolStripMenuItem.Checked = Me.UserAppSettings.OutputWindow
        Me.PanelOutput.Visible = Me.UserAppSettings.OutputWindow
        Me.ToolbarToolStripMenuItem.Checked = Me.UserAppSettings.Toolbar
    End Sub
    ''' <summary>
    ''' Every label edit is cancelled here, so node text can only change through code such as
    ''' DisplayName updates.
    ''' </summary>
    Private Sub UltraTree1_BeforeLabelEdit(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.CancelableNodeEventArgs) Handles UltraTree1.BeforeLabelEdit
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Returns the first selected node, or Nothing when the selection collection is missing or
    ''' empty.
    ''' </summary>
    Private Function SelectedNode() As Infragistics.Win.UltraWinTree.UltraTreeNode
        If Me.UltraTree1.SelectedNodes Is Nothing Then Return Nothing
        If Me.UltraTree1.SelectedNodes.Count = 0 Then Return Nothing
        Return Me.UltraTree1.SelectedNodes(0)
    End Function
    ''' <summary>
    ''' Rebuilds the tab set for the newly selected node and tries to keep the user on the same kind
    ''' of tab. Painting of the tab control is suspended around the rebuild to avoid flicker.
    ''' SetGuiState then updates the menus for the new selection.
    ''' </summary>
    Private Sub UltraTree1_AfterSelect(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles UltraTree1.AfterSelect
        'Keeps track to see what tab was displayed.
        Dim LastTabWasFeatureTab As Boolean = False
        Dim lastTabWasAuthorisedUsersTab As Boolean = False

        If (Not Me.TabControl1.SelectedTab Is Nothing) Then
            If Me.TabControl1.SelectedTab.Equals(m_FeaturesTabPage) Then
                LastTabWasFeatureTab = True
            ElseIf Me.TabControl1.SelectedTab.Equals(m_AuthorizedUsersTabPage) Then
                lastTabWasAuthorisedUsersTab = True
            End If
        End If

        Dim oLicense As License
        Dim oNode As UltraTreeNode = SelectedNode()
        ' The early exit happens before painting is suspended, so there is no Suspend without a
        ' matching Resume.
        If oNode Is Nothing Then Exit Sub
        WinApi.SuspendPainting(Me.TabControl1)
        ClearTabs()

        ' Both views are cleared before the new object is bound, so nothing from the previous node
        ' stays on screen.
        Me.PropertyGrid1.SelectedObject = Nothing
        Me.DataGridView1.DataSource = Nothing

        ' The property grid shows whatever the node carries: the configuration, a server, a
        ' license, or a folder name string.
        Me.PropertyGrid1.SelectedObject = oNode.Tag
        oLicense = TryCast(oNode.Tag, License)
        If Not oLicense Is Nothing Then
            Me.TabControl1.TabPages.Add(m_FeaturesTabPage)

            'Authorized Users tab is only supported if server operating
            If Not Me.IsClient Then
                ' The authorized-users tab is added only in server mode and only for the two
                ' floating dongle lock types.
                If oLicense.LockType = EDrarimexLockType.EDPT_DONGLE_FLOATING_NETWORK Or _
                 oLicense.LockType = EDrarimexLockType.EDPT_DONGLE_FLOATING_STRICT Then
                    Me.TabControl1.TabPages.Add(Me.m_AuthorizedUsersTabPage)
                End If
            End If

            RefreshFeaturesGrid(oLicense)
        End If

        ' If the previous tab was features and the new node is a server, SelectedTab is set to a
        ' page that is no longer in the control. Otherwise the first page is selected.
        If LastTabWasFeatureTab Then
            Me.TabControl1.SelectedTab = m_FeaturesTabPage
        ElseIf lastTabWasAuthorisedUsersTab Then
            Me.TabControl1.SelectedTab = m_AuthorizedUsersTabPage
        Else
            Me.TabControl1.SelectedTab = Me.TabControl1.TabPages(0)
        End If
        WinApi.ResumePainting(Me.TabControl1)
        SetGuiState()
    End Sub
    ''' <summary>
    ''' Fills the grid with one row of Id and Name per feature of the license, then sorts ascending
    ''' on the "cId" column. Painting is suspended while the rows are added.
    ''' </summary>
    Private Sub RefreshFeaturesGrid(ByVal oLicense As License)
        Me.DataGridView1.Rows.Clear()
        Dim oFeature As Feature
        Dim oRow() As Object
        WinApi.SuspendPainting(Me.DataGridView1)
        For Each oFeature In oLicense.Features
            oRow = New Object() {oFeature.Id, oFeature.Name}
            Me.DataGridView1.Rows.Add(oRow)
        Next
        Me.DataGridView1.Sort(Me.DataGridView1.Columns("cId"), System.ComponentModel.ListSortDirection.Ascending)
        WinApi.ResumePainting(Me.DataGridView1)
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and only refreshes the server data. Any exception is handed to
    ''' RunWorkerCompleted through e.Error instead of being thrown here.
    ''' </summary>
    Private Sub BackgroundWorkerRefresh_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerRefresh.DoWork
        m_Configuration.Servers.Refresh()
    End Sub
    ''' <summary>
    ''' Keeps everything from the first space in the current date-time text. For a value rendered as
    ''' "D T", it returns " T" with the leading space, and WriteFeedback uses that as the line
    ''' prefix.
    ''' </summary>
    Private Function GetFormattedTime() As String
        Dim dt As DateTime = Date.Now
        Return Mid(dt.ToString, InStr(dt.ToString, " "))
    End Function

    ''' <summary>
    ''' Runs on the UI thread after the worker ends. An error is passed to the configuration, the
    ''' tree is rebuilt anyway, and EndProcessing comes before SetGuiState because SetGuiState
    ''' returns at once while m_Processing is set.
    ''' </summary>
    Private Sub BackgroundWorkerRefresh_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerRefresh.RunWorkerCompleted
        If e.Error IsNot Nothing Then m_Configuration.PostException(e.Error)
        Me.RefreshTreeNodes()
        EndProcessing()
        SetGuiState()

    End Sub
    ''' <summary>
    ''' When called from another thread, it invokes itself on the form's thread with the same text.
    ''' On the UI thread it appends "&lt;time&gt; - &lt;text&gt;" plus CRLF and scrolls the caret to
    ''' the end.
    ''' </summary>
    Private Sub WriteFeedback(ByVal text As String)
        If Me.TextBoxOutput.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf WriteFeedback)
            Me.Invoke(d, New Object() {text})
        Else
            TextBoxOutput.Text = TextBoxOutput.Text & GetFormattedTime() & " - " & text & vbCrLf
            Me.TextBoxOutput.SelectionStart = Me.TextBoxOutput.Text.Length
            Me.TextBoxOutput.ScrollToCaret()
        End If


    End Sub
    Private Sub m_ProgressTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ProgressTimer.Tick
        SetProgress()
    End Sub

    ''' <summary>
    ''' Advances the status progress bar in a loop. When Value has reached Maximum it restarts at
    ''' Minimum, then adds Step. For example, with Minimum 0, Maximum 100 and Step 10, a value of
    ''' 100 becomes 0 and then 10. DoEvents keeps the window responsive between ticks, and any
    ''' exception is ignored.
    ''' </summary>
    Private Sub SetProgress()
        Try
            If Me.TextBoxOutput.InvokeRequired Then
                Dim d As New SetProgressCallback(AddressOf SetProgress)
                Me.Invoke(d, Nothing)
            Else
                If Not ToolStripProgressBar1.Value < ToolStripProgressBar1.Maximum Then

                    ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
                End If
                ToolStripProgressBar1.Value = ToolStripProgressBar1.Value + ToolStripProgressBar1.Step
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears the tree, tabs and property grid, then starts the background refresh. The tree is
    ''' rebuilt only in the worker's completion handler. The m_Processing check also keeps
    ''' RunWorkerAsync from being called again while the worker is busy.
    ''' </summary>
    Public Sub RefreshData()

        If m_Processing Then Exit Sub
        BeginProcessing()

        'Should be using viewstate instead of this.
        Me.DataGridView1.Tag = Nothing
        Me.ToolStripStatusLabel1.Text = My.Resources.InitializingData
        Me.PropertyGrid1.SelectedObject = Nothing

        ClearTabs()

        Me.UltraTree1.BeginUpdate()
        Me.UltraTree1.Nodes.Clear()
        Me.UltraTree1.EndUpdate()
        BackgroundWorkerRefresh.WorkerReportsProgress = True
        BackgroundWorkerRefresh.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Only in client mode, asks the service manager at the server's address and port which
    ''' licenses the "user@machine" identity may use, and only when the service's version id is 8 or
    ''' higher. Returns Nothing when the configuration is a server, the manager is missing, the
    ''' version is older, or any call throws. Nothing disables the filtering in RefreshTreeNodes.
    ''' </summary>
    Private Function GetAuthorizedLicenses(ByVal Server As Server) As IList
        Dim retList As IList = Nothing
        Try
            If Not Me.m_Configuration.IsServer Then
                Dim oServiceMgr As IDrarimexSecServiceMgr
                oServiceMgr = Me.m_Configuration.oSecSystem.GetServiceManager(Server.Address, Server.Port)

                If oServiceMgr IsNot Nothing Then
                    If oServiceMgr.GetVersionId >= 8 Then
                        retList = oServiceMgr.GetAvailableLicenses(Me.m_Configuration.UserName & _
                        "@" & Me.m_Configuration.MachineName)
                    End If
                End If

            End If
        Catch ex As Exception
        End Try
        Return retList
    End Function
    ''' <summary>
    ''' Builds the whole tree: a root node for the configuration, one node per server with an image
    ''' for its type, and each license placed under folder nodes taken from its NodePath. Floating
    ''' licenses not on the authorized list are shown disabled. Selecting the root at the end fires
    ''' the selection handlers, and SetTreeNodeImages then adds the in-use and default overlays.
    ''' </summary>
    Private Sub RefreshTreeNodes()
        Me.UltraTree1.BeginUpdate()
        Dim rootNode As New Infragistics.Win.UltraWinTree.UltraTreeNode

        'Adding Configuration Node
        With rootNode
            .Text = My.Resources.Configuration
            ' The configuration object is the root's Tag, so AfterSelect shows it in the property
            ' grid.
            .Tag = Me.m_Configuration
            .LeftImages.Clear()
            .LeftImages.Add(Me.m_Images.Configuration)
        End With


        Me.UltraTree1.Nodes.Add(rootNode)

        For Each oServer As Server In m_Configuration.Servers
            Dim serverNode As New Infragistics.Win.UltraWinTree.UltraTreeNode()
            With serverNode
                .Text = oServer.Name
                .Tag = oServer
                ' The server name is the node key, so server nodes are keyed by name. Folder nodes
                ' get random keys instead.
                .Key = oServer.Name
                Select Case oServer.ServerType
                    Case SecurityGUI.Server.eServerType.Server
                        .LeftImages.Clear()
                        If oServer.Active Then
                            .LeftImages.Add(Me.m_Images.Server)
                        Else
                            .LeftImages.Add(Me.m_Images.ServerRestricted)
                        End If

                    ' The local service node also shows its state in its text, for example "Name
                    ' (STARTED)" when ServiceIsRunning is True.
                    Case SecurityGUI.Server.eServerType.ServerLocalHost

                        .LeftImages.Clear()
                        If m_Configuration.ServiceIsRunning Then
                            .Text = .Text & " (" & My.Resources.STARTED & ")"
                            .LeftImages.Add(Me.m_Images.LocalHostRunning)

                        Else
                            .Text = .Text & " (" & My.Resources.STOPPED & ")"
                            .LeftImages.Add(Me.m_Images.LocalHostStopped)
                        End If


                    Case SecurityGUI.Server.eServerType.Local
                        .LeftImages.Clear()
                        .LeftImages.Add(Me.m_Images.Local)

                End Select

            End With

            rootNode.Nodes.Add(serverNode)

            'Show Nodes by Default
            rootNode.ExpandAll()

            ' Fetched once per server and reused for every license under that server.
            Dim AuthLicenses As IList = GetAuthorizedLicenses(oServer)
            For Each oLicense As License In oServer.Licences
                Dim licenceNode As New Infragistics.Win.UltraWinTree.UltraTreeNode()
                With licenceNode
                    .Text = oLicense.DisplayName()
                    .Tag = oLicense
                    Select Case oLicense.LockType
                        Case EDrarimexLockType.EDPT_DONGLE_OEM, EDrarimexLockType.EDPT_DONGLE_SIMPLE, EDrarimexLockType.EDPT_DONGLE_STRICT, _
                          EDrarimexLockType.EDPT_DONGLE_EXTENDED_DEV, EDrarimexLockType.GSL4BRW_DONGLE
                            .LeftImages.Clear()
                            If oLicense.Status = ELicenseStatus.ELICENSE_STATUS_LOCKMISSING Then
                                .LeftImages.Add(Me.m_Images.HardwareLockMissing)
                            Else
                                .LeftImages.Add(Me.m_Images.HardwareLock)
                            End If

                        Case EDrarimexLockType.EDPT_DONGLE_FLOATING_NETWORK, EDrarimexLockType.EDPT_DONGLE_FLOATING_STRICT
                            .LeftImages.Clear()
                            ' The license's Parent.Parent is its server, the same relation
                            ' FormClosing and SetTreeNodeImages use.
                            If oLicense.Parent.Parent.ServerType = Server.eServerType.ServerLocalHost Then
                                .LeftImages.Add(Me.m_Images.FLoatingLockedLocalHost)
                            Else
                                .LeftImages.Add(Me.m_Images.FloatingLock)
                            End If



                            ' Enabled by default, so a Nothing list (server mode, old service or
                            ' failed query) leaves every floating license enabled. Otherwise the
                            ' serial number must appear exactly in the returned list.
                            Dim Allowed As Boolean = True
                            If AuthLicenses IsNot Nothing Then
                                Dim SN As String = oLicense.SerialNumber
                                Allowed = AuthLicenses.Contains(SN)

                            End If
                            .Enabled = Allowed
                        Case EDrarimexLockType.EDPT_NODELOCK_MAC, EDrarimexLockType.EDPT_NODELOCK_IONITOR
                            .LeftImages.Clear()
                            .LeftImages.Add(Me.m_Images.MacLock)

                    End Select
                End With

                Dim sFolderNode As UltraTreeNode = GetLicenseFolderNode(serverNode, oLicense)
                sFolderNode.Nodes.Add(licenceNode)
                'Show Nodes by Default
                sFolderNode.ExpandAll()
            Next
            ' Sorts only this server's direct children in ascending order. Folder contents keep
            ' their insertion order unless the override applies deeper.
            Me.UltraTree1.Override.Sort = SortType.Ascending
            Me.UltraTree1.RefreshSort(serverNode.Nodes, False)
        Next
        Me.UltraTree1.EndUpdate()
        ' Selecting the root fires BeforeSelect and AfterSelect, which save and load authorized
        ' users and rebuild the tabs.
        rootNode.Selected = True
        Me.SetTreeNodeImages()

    End Sub
    ''' <summary>
    ''' Walks NodePath, split on backslashes, below the server node and creates any folder that is
    ''' missing; it returns the deepest folder. For example, "A\B" under server S reuses or creates
    ''' S&gt;A and then A&gt;B, and returns B. An empty path returns the server node itself. A
    ''' doubled backslash produces a folder with empty text.
    ''' </summary>
    Private Function GetLicenseFolderNode(ByVal sNode As UltraTreeNode, ByVal oLicense As License) As UltraTreeNode
        If oLicense.NodePath = "" Then Return sNode '==> No folders

        Dim FoldersInPath() As String
        Dim retNode As UltraTreeNode = sNode
        With sNode
            FoldersInPath = Split(oLicense.NodePath, "\")

            Dim sFolderNode As UltraTreeNode = Nothing
            For Each sFolder As String In FoldersInPath
                sFolderNode = GetNodeByKey(retNode, sFolder)
                If Not sFolderNode Is Nothing Then
                    retNode = sFolderNode
                Else
                    Dim nodeLicenseFolder As New UltraTreeNode()
                    With nodeLicenseFolder
                        .Text = sFolder
                        .Tag = sFolder
                        ' Folder keys are random GUIDs, so the same folder name can appear under
                        ' several servers or parents without a key clash.
                        .Key = System.Guid.NewGuid.ToString
                        .LeftImages.Clear()
                        .LeftImages.Add(Me.m_Images.OpenFolder)
                    End With
                    retNode.Nodes.Add(nodeLicenseFolder)
                    retNode = nodeLicenseFolder
                End If
            Next
        End With
        Return retNode
    End Function
    ''' <summary>
    ''' Despite its name, it compares each child's Tag text, not its Key, and ignores case. A child
    ''' whose Tag is a License is compared through License.ToString. Every child needs a non-null
    ''' Tag, which holds for all nodes this form creates.
    ''' </summary>
    Private Function GetNodeByKey(ByVal ParentNode As UltraTreeNode, ByVal Key As String) As Infragistics.Win.UltraWinTree.UltraTreeNode
        With ParentNode
            For Each retNode As UltraTreeNode In .Nodes
                If String.Compare(retNode.Tag.ToString, Key, True) = 0 Then Return retNode
            Next
        End With
        Return Nothing
    End Function
    ''' <summary>
    ''' Marks work as started, starts a fresh progress timer, and disables the tree, every top-level
    ''' menu item and every toolbar item. The menu loop casts each top-level item to
    ''' ToolStripMenuItem, so the main menu must contain only that type.
    ''' </summary>
    Private Sub BeginProcessing()
        m_Processing = True
        m_ProgressTimer = New Timer
        m_ProgressTimer.Interval = 200
        m_ProgressTimer.Start()
        Me.ToolStripProgressBar1.Visible = True
        Dim oMenuItem As ToolStripMenuItem
        For Each oMenuItem In Me.MenuStrip1.Items
            oMenuItem.Enabled = False
        Next
        Dim oToolStripItem As ToolStripItem
        For Each oToolStripItem In Me.ToolStrip1.Items
            oToolStripItem.Enabled = False
        Next
        Me.UltraTree1.Enabled = False
    End Sub

    ''' <summary>
    ''' Reverses BeginProcessing: it clears the flag, re-enables menus, toolbar and tree, sets the
    ''' idle status text, hides the progress bar and disposes the timer. It is safe to call when no
    ''' timer exists, as the constructor does.
    ''' </summary>
    Private Sub EndProcessing()
        m_Processing = False
        Dim oMenuItem As ToolStripMenuItem
        For Each oMenuItem In Me.MenuStrip1.Items
            oMenuItem.Enabled = True
        Next
        Dim oToolStripItem As ToolStripItem
        For Each oToolStripItem In Me.ToolStrip1.Items
            oToolStripItem.Enabled = True
        Next

        Me.UltraTree1.Enabled = True
        If m_IsLicenseRequest Then
            ToolStripStatusLabel1.Text = My.Resources.SelectValidLicense
        Else
            ToolStripStatusLabel1.Text = My.Resources.Ready
        End If

        Me.ToolStripProgressBar1.Visible = False
        If m_ProgressTimer IsNot Nothing Then
            m_ProgressTimer.Stop()
            m_ProgressTimer.Dispose()
            m_ProgressTimer = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected license or server. For a license, it first removes it as a default,
    ''' then deletes it, then removes every user from its authorized list. Only when the delete
    ''' returns True is the node removed, the root selected and the data refreshed. Folder and
    ''' configuration nodes leave success False and change nothing.
    ''' </summary>
    Private Sub DeleteSelected()
        If m_Processing Then Exit Sub
        If SelectedNode() Is Nothing Then Exit Sub

        Dim oLicense As License = TryCast(SelectedNode.Tag, License)
        Dim oServer As Server = TryCast(SelectedNode.Tag, Server)
        Dim success As Boolean

        If Not oLicense Is Nothing Then
            Me.m_Configuration.RemoveDefaultLicense(oLicense)
            success = Me.m_Configuration.DeleteLicense(oLicense)
            ' del license from authorized list
            Dim oSecConfig As IDrarimexSecConfigMgr
            oSecConfig = Me.m_Configuration.oSecConfigMgr
            ' The authorized-user cleanup runs whether or not DeleteLicense succeeded.
            For Each sUser As String In (oSecConfig.GetAuthorizedUsers(oLicense.SerialNumber))
                oSecConfig.RemoveFromAuthorizedList(sUser, oLicense.SerialNumber)
            Next
        End If
        If Not oServer Is Nothing Then
            success = Me.m_Configuration.DeleteServer(oServer)
        End If
        If success Then
            ' Removing the node and selecting the root before the refresh keeps the selection off
            ' the deleted node while the tree is cleared and rebuilt.
            Me.SelectedNode.Remove()
            Me.UltraTree1.Nodes(0).Selected = True
            Me.RefreshData()

        End If
    End Sub

    ''' <summary>
    ''' Runs the add wizard modally with the current configuration and settings. When the user
    ''' picked the add-license-file option, the configuration's AddLicense is called with Nothing in
    ''' place of a file list.
    ''' </summary>
    Friend Sub AddWizard()
        If m_Processing Then Exit Sub

        'Modal/
        Dim oWiz As New AddWizard
        oWiz.Initialize(Me.m_Configuration, Me.m_UserAppSettings)
        oWiz.ShowDialog(Me)
        If oWiz.SelectedWizOption = Wiz_ChooseOption.eWizOption.AddLicenseFile Then
            Me.m_Configuration.AddLicense(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Used for dropped files and with Nothing from menu handlers. The data is refreshed only when
    ''' the configuration reports success.
    ''' </summary>
    Private Function AddLicense(ByVal Files As System.Collections.Specialized.StringCollection) As Boolean
        If m_Processing Then Exit Function
        Dim success As Boolean = False
        success = Me.m_Configuration.AddLicense(Files)
        If success Then
            RefreshData()
        End If
    End Function

    Private Sub AddServer()

    End Sub
    ''' <summary>
    ''' Finds the node bound to the edited object. A license gets its display text updated and a
    ''' full refresh. In every case the overlay images are then recomputed.
    ''' </summary>
    Private Sub PropertyGrid1_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        Dim oLicense As License
        Dim oServer As Server
        Dim oNode As UltraTreeNode
        oNode = TreeUtilities.FindNodeByTag(Me.UltraTree1, Me.PropertyGrid1.SelectedObject)

        If oNode Is Nothing Then Exit Sub
        oLicense = TryCast(oNode.Tag, License)
        If Not oLicense Is Nothing Then
            oNode.Text = oLicense.DisplayName
            RefreshData()
        End If
        oServer = TryCast(oNode.Tag, Server)
        SetTreeNodeImages()

    End Sub
    ''' <summary>
    ''' Opens the license directory reported by the configuration manager, or shows an error with
    ''' the path when the directory does not exist.
    ''' </summary>
    Private Sub BrowseLicenseFolder()
        Dim LicenseFolderPath As String

        LicenseFolderPath = Me.m_Configuration.oSecConfigMgr.LicenseDirPath()
        If System.IO.Directory.Exists(LicenseFolderPath) = False Then
            Utilities.ShowError(My.Resources.InvalidLicenseFolderPath & vbCrLf + vbCrLf + LicenseFolderPath)
            Exit Sub

        End If
        Utilities.BrowseFolder(LicenseFolderPath)

    End Sub

    ''' <summary>
    ''' Opens the folder that contains the log file. A missing folder is reported with the same
    ''' invalid-folder message used for the license folder.
    ''' </summary>
    Private Sub ViewLog()
        Dim strLogFolder As String
        strLogFolder = System.IO.Path.GetDirectoryName(Me.m_Configuration.oSecConfigMgr.LogFilePath)
        If System.IO.Directory.Exists(strLogFolder) = False Then
            Utilities.ShowError(My.Resources.InvalidLicenseFolderPath & vbCrLf + vbCrLf + strLogFolder)
            Exit Sub
        End If
        Utilities.BrowseFolder(strLogFolder)


    End Sub
    ''' <summary>
    ''' Runs the service start or stop on a worker while the UI is in processing state. The worker's
    ''' completion handler ends processing and refreshes.
    ''' </summary>
    Friend Sub Service(ByVal Start As Boolean)
        BeginProcessing()
        Me.BackgroundWorkerStartServer.RunWorkerAsync(Start)


    End Sub
    ''' <summary>
    ''' Start and stop failures are swallowed here, so the completion handler always runs its
    ''' refresh without an error to report.
    ''' </summary>
    Private Sub BackgroundWorkerStartServer_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerStartServer.DoWork
        Dim start As Boolean
        start = CType(e.Argument, Boolean)
        If start Then
            Try
                Me.m_Configuration.StartService()
            Catch ex As Exception

            End Try
        Else
            Try
                Me.m_Configuration.StopService()
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' EndProcessing must come first, because RefreshData returns without doing anything while
    ''' m_Processing is True.
    ''' </summary>
    Private Sub BackgroundWorkerStartServer_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerStartServer.RunWorkerCompleted

        Me.EndProcessing()
        Me.RefreshData()


    End Sub

    ''' <summary>
    ''' Paths of dropped license files. It is filled on DragEnter, cleared on DragLeave, and read by
    ''' DragOver and DragDrop.
    ''' </summary>
    Private m_LicenseDropfiles As System.Collections.Specialized.StringCollection
    Private Sub frmMain_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        If Not m_LicenseDropfiles Is Nothing Then
            Me.AddLicense(m_LicenseDropfiles)
        End If

    End Sub

    ''' <summary>
    ''' Starts a new list on each drag entry and keeps only paths whose extension, lower-cased, is
    ''' ".dptlic". For example, "X.DPTLIC" is kept and "X.txt" is dropped. A drag that carries no
    ''' files leaves the list empty, so no drop is offered.
    ''' </summary>
    Private Sub frmMain_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        m_LicenseDropfiles = New System.Collections.Specialized.StringCollection

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Extract the data from the DataObject-Container into a string list
            Dim FileList As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For Each Filepath As String In FileList
                If LCase(IO.Path.GetExtension(Filepath)).Equals(".dptlic") Then
                    m_LicenseDropfiles.Add(Filepath)
                End If

            Next
        End If

    End Sub

    Private Sub frmMain_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave
        m_LicenseDropfiles = Nothing

    End Sub
    ''' <summary>
    ''' True only when at least one license file was found on entry. DragOver uses it to offer Copy
    ''' or nothing.
    ''' </summary>
    Private Function CanDropFiles() As Boolean
        If m_LicenseDropfiles IsNot Nothing AndAlso m_LicenseDropfiles.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub frmMain_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver

        If CanDropFiles() Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub



    ''' <summary>
    ''' Filled only by FormClosing in license-request mode. ActivationId stays -1 when no license
    ''' was chosen.
    ''' </summary>
    Private m_SLicenseRequestData As CDrarimexSecLicenseRequest = Nothing
    Public ReadOnly Property SLicenseRequestData() As CDrarimexSecLicenseRequest
        Get
            Return m_SLicenseRequestData
        End Get
    End Property


    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Disposing the form below ends its modal loop; Mono raises the closing again after that.
        If Me.IsDisposed Then Exit Sub
        ' OK is assumed first, and each branch below lowers it to Cancel where the close is
        ' refused or no license is returned.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' While a background job runs, the window cannot close and the result is Cancel.
        If m_Processing Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            e.Cancel = True
            Exit Sub
        Else
            If Not m_ProgressTimer Is Nothing Then
                m_ProgressTimer.Stop()
                m_ProgressTimer.Dispose()
                m_ProgressTimer = Nothing
            End If

            ' License selection happens in two passes. The first checks that any matching license
            ' exists and otherwise offers the activation wizard. The second wants the selected
            ' match or a single match, and otherwise offers the first available one. Yes, No and
            ' Cancel act differently in the two prompts: No closes in the first and keeps the
            ' window open in the second, Cancel does the reverse.
            If m_IsLicenseRequest Then
                'Set data 
                m_SLicenseRequestData = New CDrarimexSecLicenseRequest
                m_SLicenseRequestData.ActivationId = -1
                ' With FirstAvailable True, this returns Nothing only when no license in the tree
                ' has the requested OEM and product ids.
                Dim sLicense As License = Me.GetLicRequestLicense(m_LR_OemId, m_LR_ProductId, True)
                If sLicense Is Nothing Then 'No valid license
                    Dim Result As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show(My.Resources.NoValidLicensesAvailable & vbCrLf & vbCrLf & _
                     My.Resources.WouldYouLikeToActivateANewLicense, My.Resources.AppNameClient, Windows.Forms.MessageBoxButtons.YesNoCancel, Windows.Forms.MessageBoxIcon.Question)
                    Select Case Result
                        ' The wizard runs, the close is cancelled and the form is disposed
                        ' instead, which ends the modal loop with a Cancel result.
                        Case Windows.Forms.DialogResult.Yes
                            Me.AddWizard()
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            e.Cancel = True
                            Me.Dispose()
                            Exit Sub
                        Case Windows.Forms.DialogResult.No
                            e.Cancel = False

                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        Case Windows.Forms.DialogResult.Cancel
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            e.Cancel = True
                            Exit Sub
                    End Select
                End If

                ' With FirstAvailable False, this returns Nothing when several matches exist and
                ' none of them is selected.
                sLicense = Me.GetLicRequestLicense(m_LR_OemId, m_LR_ProductId, False)
                If sLicense Is Nothing Then 'No valid license

                    Dim Result As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show(My.Resources.ValidLicenseNotSelected & vbCrLf & vbCrLf & _
                    My.Resources.UseFirstAvailableLicense, My.Resources.AppNameClient, Windows.Forms.MessageBoxButtons.YesNoCancel, Windows.Forms.MessageBoxIcon.Question)
                    Select Case Result
                        Case Windows.Forms.DialogResult.Yes
                            ' Yes takes the first matching license in tree order.
                            sLicense = Me.GetLicRequestLicense(m_LR_OemId, m_LR_ProductId, True)
                        Case Windows.Forms.DialogResult.No
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            e.Cancel = True
                            Exit Sub
                        Case Windows.Forms.DialogResult.Cancel
                            e.Cancel = False
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                    End Select
                End If

                ' The chosen license is selected in the tree and its activation id, server
                ' address, port, OEM id and product type are copied into the request. These fields
                ' stay filled even if a later check refuses the license.
                If Not sLicense Is Nothing Then
                    Me.SelectNodeFromLicense(sLicense)
                    With m_SLicenseRequestData
                        .ActivationId = sLicense.ActivationId
                        .Address = sLicense.Parent.Parent.Address
                        .OemId = sLicense.OEMId
                        .Port = sLicense.Parent.Parent.Port
                        .ProductType = sLicense.ProductType
                    End With
                    Dim Result As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.None

                    ' Each of the three checks below shows OK/Cancel. Cancel closes the window
                    ' with a Cancel result. OK keeps it open so another license can be chosen.
                    ' Each Exit Sub leaves before the cleanup and settings save further down.
                    If sLicense.DPLicenseObj.Status = ELicenseStatus.ELICENSE_STATUS_LOCKMISSING Then
                        Result = System.Windows.Forms.MessageBox.Show(My.Resources.MissingLock, My.Resources.AppNameClient, Windows.Forms.MessageBoxButtons.OKCancel, Windows.Forms.MessageBoxIcon.Error)
                        If Result = Windows.Forms.DialogResult.Cancel Then
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        Else
                            e.Cancel = True
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        End If


                    End If
                    ' Compared with local Now, so a license that expires later today still passes.
                    If sLicense.DPLicenseObj.ExpiryDate < Now Then
                        Result = System.Windows.Forms.MessageBox.Show(My.Resources.LicenseExpired, My.Resources.AppNameClient, Windows.Forms.MessageBoxButtons.OKCancel, Windows.Forms.MessageBoxIcon.Error)
                        If Result = Windows.Forms.DialogResult.Cancel Then
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        Else
                            e.Cancel = True
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        End If


                    End If
                    ' Uses <=, so an SMC expiry date equal to the build date is already refused.
                    If sLicense.DPLicenseObj.SmcExpiryDate <= m_LR_BuildDate Then
                        Result = System.Windows.Forms.MessageBox.Show(My.Resources.SMCExpired, My.Resources.AppNameClient, Windows.Forms.MessageBoxButtons.OKCancel, Windows.Forms.MessageBoxIcon.Error)
                        If Result = Windows.Forms.DialogResult.Cancel Then
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        Else
                            e.Cancel = True
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        End If

                    End If
                End If
            End If

            ' Reached only when the close goes ahead without an early exit. The configuration and
            ' images are disposed and the layout is saved. Bounds are written only in Normal
            ' state, so a maximized close keeps the last normal size.
            If Not m_Configuration Is Nothing Then
                m_Configuration.Dispose()
            End If
            If Not m_Images Is Nothing Then
                m_Images.Dispose()
            End If
            Me.UserAppSettings.OutputWindowHeight = Me.PanelOutput.Height
            Me.UserAppSettings.TreeWidth = Me.UltraTree1.Width
            Me.UserAppSettings.LicenseManagerWindowState = Me.WindowState
            If Me.WindowState = Windows.Forms.FormWindowState.Normal Then
                Me.UserAppSettings.LicenseManagerLeft = Me.Left
                Me.UserAppSettings.LicenseManagerTop = Me.Top
                Me.UserAppSettings.LicenseManagerHeight = Me.Height
                Me.UserAppSettings.LicenseManagerWidth = Me.Width
            End If
            Me.UserAppSettings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Selects every node whose Tag equals the license. Equality is decided by License.Equals.
    ''' </summary>
    Private Sub SelectNodeFromLicense(ByVal Lic As License)
        Dim oNode As UltraTreeNode
        For Each oNode In TreeUtilities.AllNodes(Me.UltraTree1)
            If Not oNode.Tag Is Nothing AndAlso oNode.Tag.Equals(Lic) Then
                oNode.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' A selected node whose license matches both ids always wins. Otherwise, with FirstAvailable
    ''' the first match in the order of TreeUtilities.AllNodes is returned; without it, a license is
    ''' returned only when exactly one matches. For example, two matching licenses and none selected
    ''' return Nothing without FirstAvailable and the first one with it.
    ''' </summary>
    Private Function GetLicRequestLicense(ByVal OEMId As Integer, ByVal Productid As Integer, ByVal FirstAvailable As Boolean) As License
        If Me.SelectedNode IsNot Nothing AndAlso Me.SelectedNode.Tag IsNot Nothing Then
            Dim selLicense As License = TryCast(Me.SelectedNode.Tag, License)
            If Not selLicense Is Nothing Then
                If selLicense.ProductType = Productid AndAlso selLicense.OEMId = OEMId Then
                    Return selLicense
                End If
            End If
        End If
        Dim selLicenses As New List(Of License)
        For Each oNode As UltraTreeNode In TreeUtilities.AllNodes(Me.UltraTree1)
            If Not oNode.Tag Is Nothing Then
                Dim oLicense As License = TryCast(oNode.Tag, License)
                If Not oLicense Is Nothing Then
                    If oLicense.ProductType = Productid AndAlso oLicense.OEMId = OEMId Then
                        If FirstAvailable Then
                            Return oLicense
                        Else
                            selLicenses.Add(oLicense)
                        End If
                    End If
                End If
            End If
        Next
        If selLicenses.Count = 1 Then
            Return selLicenses(0)

        Else
            Return Nothing

        End If

    End Function


    Private Sub ReleaseLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_ReleaseLicense.Click
        FreeSelectedLicense()
    End Sub


    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_HelpContents.Click

        m_Help.OpenHelpContents(Me)
    End Sub

    Private Sub IndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Help.OpenHelpIndex(Me)
    End Sub

    Private Sub SearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Help.OpenHelpSearch(Me)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_Refresh.Click
        RefreshData()
    End Sub

    Private Sub ToolStripButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DeleteSelected()

    End Sub

    Private Sub RefreshToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_Refresh.Click
        RefreshData()

    End Sub

    Private Sub DeleteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_Delete.Click
        DeleteSelected()
    End Sub

    Private Sub LicenseFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_LicenseFolder.Click
        BrowseLicenseFolder()

    End Sub

    Private Sub AddNewServerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddServer()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_Refresh.Click
        RefreshData()
    End Sub

    Private Sub OutputWindowToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutputWindowToolStripMenuItem.CheckStateChanged
        Me.PanelOutput.Visible = OutputWindowToolStripMenuItem.Checked
        Me.UserAppSettings.OutputWindow = Me.OutputWindowToolStripMenuItem.Checked
    End Sub

    Private Sub ToolbarToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolbarToolStripMenuItem.CheckStateChanged
        Me.ToolStrip1.Visible = Me.ToolbarToolStripMenuItem.Checked
        Me.UserAppSettings.Toolbar = Me.ToolbarToolStripMenuItem.Checked
    End Sub

    Private Sub LogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_LogFile.Click
        ViewLog()
    End Sub

    Private Sub ToolStripButtonAddServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddServer()
    End Sub

    ''' <summary>
    ''' In server mode the wizard is refused while the service is running or while borrowed licenses
    ''' are still out. Client mode goes straight to the wizard.
    ''' </summary>
    Private Sub ToolStripButtonAddLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_AddWizard.Click
        If Not Me.m_IsClient Then
            Dim oSecServController As IDrarimexSecServiceController = Me.m_Configuration.oSecSystem.GetServiceController()
            If oSecServController.IsRunning Then
                Utilities.ShowInformation(My.Resources.StopSeviceBeforeCommand)
                Exit Sub
            ElseIf oSecServController.HasActiveBorrowedLicenses Then
                Utilities.ShowInformation(My.Resources.ReturnBorrowedLicensesBeforeCommand)
                Exit Sub

            End If
        End If

        Me.AddWizard()

    End Sub

    Private Sub AddLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddLicense(Nothing)
    End Sub

    Private Sub AddServerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddServer()
    End Sub

    Private Sub ToolStripMenuItemAddLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddLicense(Nothing)
    End Sub

    Private Sub ToolStripMenuItemAddServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddServer()
    End Sub

    Private Sub DefaultLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetSelectedToDefault()
    End Sub

    Private Sub RenameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RenameNode()
    End Sub

    Private Sub RemoveDefaultToolStripMenuItemContext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_RemoveDefault.Click
        RemoveAsDefault()
    End Sub

    Private Sub DefaultToolStripMenuItemContext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_Default.Click
        SetSelectedToDefault()
    End Sub

    ''' <summary>
    ''' Asks the server collection to stop an ongoing refresh.
    ''' </summary>
    Private Sub ToolStripDropDownButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.m_Configuration.Servers.CancelRefresh()
    End Sub

    ''' <summary>
    ''' Service sets m_Processing before RefreshData is reached, so RefreshData returns at once and
    ''' the refresh comes from the worker's completion handler.
    ''' </summary>
    Private Sub ToolStripButtonStopServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_StopServer.Click
        Service(False)
        RefreshData()

    End Sub

    Private Sub ToolStripButtonStartServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_StartServer.Click
        Service(True)
    End Sub

    Private Sub StopServiceToolStripMenuItemContext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_StopService.Click
        Service(False)

    End Sub

    Private Sub StartServiceToolStripMenuItemContext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_StartService.Click
        Service(True)
    End Sub

    ''' <summary>
    ''' These two handlers call the service directly on the UI thread, without the processing state
    ''' or a refresh afterwards.
    ''' </summary>
    Private Sub StopServiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Configuration.StopService()

    End Sub

    Private Sub StartServiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Configuration.StartService()
    End Sub
    Private Sub RenameNode()
        If SelectedNode() Is Nothing Then Exit Sub

        SelectedNode().BeginEdit()
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the context menu and toolbar commands from the mode, the selected
    ''' node and the license status, then turns enabled state into visibility. Every command is
    ''' first disabled and then enabled case by case, so any case not matched leaves the item
    ''' disabled and hidden.
    ''' </summary>
    Private Sub SetGuiState()
        If m_Processing Then Exit Sub

        Dim oLicense As License = Nothing
        Dim oServer As Server = Nothing
        If SelectedNode() IsNot Nothing AndAlso SelectedNode.Tag IsNot Nothing Then

            oLicense = TryCast(SelectedNode.Tag, License)
            oServer = TryCast(SelectedNode.Tag, Server)
        End If

        CM_Delete.Enabled() = False
        TB_StartServer.Enabled() = False
        TB_StopServer.Enabled() = False
        Me.CM_StartService.Enabled() = False
        Me.CM_StopService.Enabled() = False
        Me.CM_BorrowLicense.Enabled() = False
        Me.CM_ReturnBorrowedLicesne.Enabled() = False
        Me.CM_RenewBorrowedLicense.Enabled() = False
        Me.CM_DeactivateLicense.Enabled() = False
        Me.CM_Default.Enabled() = False
        Me.CM_RemoveDefault.Enabled() = False
        Me.CM_ReleaseLicense.Enabled() = False
        Me.CM_Print.Enabled() = False

        'Only do this if we are localhost
        If Not Me.IsClient Then

            ' In server mode, start and stop are offered as opposites of ServiceIsRunning; in
            ' client mode both stay disabled.
            Dim serviceRuning As Boolean = Me.m_Configuration.ServiceIsRunning
            TB_StartServer.Enabled() = Not serviceRuning
            TB_StopServer.Enabled() = serviceRuning

            Me.CM_StartService.Enabled() = Not serviceRuning
            Me.CM_StopService.Enabled() = serviceRuning

        End If

        If Not oServer Is Nothing Then
            CM_Delete.Enabled() = oServer.CanDelete

        End If

        If Not oLicense Is Nothing Then
            Me.CM_Print.Enabled() = True
            CM_Delete.Enabled() = oLicense.CanDelete

            'Show Set Default Or Remove Default Menu Item 

            If Me.m_Configuration.DefaultLicenseExists_OEM_Product_Activation(oLicense) = False Then
                Me.CM_Default.Enabled() = True
            Else
                CM_RemoveDefault.Enabled = True
            End If

            'Borrow License
            If oLicense.Borrowable AndAlso ((oLicense.Status = ELicenseStatus.ELICENSE_STATUS_ACTIVE) Or (oLicense.Status = ELicenseStatus.ELICENSE_STATUS_AVAILABLE)) Then
                Me.CM_BorrowLicense.Enabled() = True
            End If

            Select Case oLicense.Parent.Parent.ServerType
                Case SecurityGUI.Server.eServerType.Server
                    ' Release License
                    If CDrarimexSecUtils.ClientId.Equals(oLicense.ClientId) AndAlso oLicense.Status = ELicenseStatus.ELICENSE_STATUS_BORROWEDIN Then
                        CM_ReturnBorrowedLicesne.Enabled() = True
                    End If

                    Me.CM_ReleaseLicense.Enabled() = False
                    ' An exclusively used license can be released by anyone in server mode, but in
                    ' client mode only by the client id that holds it. For example, a client
                    ' looking at a license held by another client id gets no release item.
                    If oLicense.Status = ELicenseStatus.ELICENSE_STATUS_INUSE_EXCLUSIVE Then
                        If Me.IsClient Then
                            If CDrarimexSecUtils.ClientId.Equals(oLicense.ClientId) Then
                                Me.CM_ReleaseLicense.Enabled() = True
                            End If
                        Else
                            Me.CM_ReleaseLicense.Enabled() = True
                        End If
                    End If
                Case SecurityGUI.Server.eServerType.ServerLocalHost
                    ' Release License
                    If CDrarimexSecUtils.ClientId.Equals(oLicense.ClientId) AndAlso oLicense.Status = ELicenseStatus.ELICENSE_STATUS_BORROWEDIN Then
                        CM_ReturnBorrowedLicesne.Enabled() = True
                    End If


                    If oLicense.Status = ELicenseStatus.ELICENSE_STATUS_INUSE_EXCLUSIVE Then
                        If Me.IsClient Then
                            If CDrarimexSecUtils.ClientId.Equals(oLicense.ClientId) Then
                                Me.CM_ReleaseLicense.Enabled() = True
                            End If
                        Else
                            Me.CM_ReleaseLicense.Enabled() = True
                        End If
                    End If
                ' Local licenses: node-locked types can be deactivated, a borrowed-in license can
                ' be returned, and it can be renewed only while its UTC lease end is still in the
                ' future and it is not in exclusive use. Release is never offered here.
                Case SecurityGUI.Server.eServerType.Local

                    Select Case oLicense.LockType()
                        Case EDrarimexLockType.EDPT_NODELOCK_MAC, EDrarimexLockType.EDPT_NODELOCK_IONITOR
                            CM_DeactivateLicense.Enabled() = True
                    End Select

                    'Renew Borrowed License
                    Me.CM_RenewBorrowedLicense.Enabled() = False
                    If oLicense.IsBorrowedIn() Then
                        Me.CM_ReturnBorrowedLicesne.Enabled() = True
                        If oLicense.DPLicenseObj.LeaseExpiryUTC > Date.UtcNow Then
                            CM_RenewBorrowedLicense.Enabled() = Not oLicense.Status = ELicenseStatus.ELICENSE_STATUS_INUSE_EXCLUSIVE
                        End If
                    End If
                    Me.CM_ReleaseLicense.Enabled() = False
            End Select
        End If
        SetVisibleStatus(Me.ContextMenuStrip1.Items)
        SetVisibleStatus(Me.ToolStrip1.Items)
        SetTreeNodeImages()


    End Sub

    ''' <summary>
    ''' Uses Enabled as a visibility marker: every separator is first turned on, separators that
    ''' directly follow another visible separator are turned off, and so are a leading and a
    ''' trailing separator. Each item's Visible is then set to its Enabled, which hides disabled
    ''' commands. For example, [A on, Sep, B off, Sep, C on] becomes A, Sep, C.
    ''' </summary>
    Private Sub SetVisibleStatus(ByRef TSIColl As ToolStripItemCollection)

        For i As Integer = 0 To TSIColl.Count - 1
            If TSIColl(i).GetType.Equals(GetType(ToolStripSeparator)) Then
                TSIColl(i).Enabled() = True 'Enabled specifies visibility
            End If
        Next
        'We need to remove seperators that sit next to each other.
        For i As Integer = 0 To TSIColl.Count - 1
            If TSIColl(i).GetType = GetType(ToolStripSeparator) AndAlso TSIColl(i).Enabled Then
                If i < TSIColl.Count - 1 Then
                    ' Scans forward past disabled items to the next enabled one; only when that
                    ' one is a separator is it switched off.
                    For c As Integer = i + 1 To TSIColl.Count - 1
                        If TSIColl(c).Enabled() Then
                            If TSIColl(c).GetType = GetType(ToolStripSeparator) Then
                                TSIColl(c).Enabled() = False
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If
        Next

        'Remove Top Sep
        For i As Integer = 0 To TSIColl.Count - 1
            If TSIColl(i).Enabled Then
                If TSIColl(i).GetType = GetType(ToolStripSeparator) Then TSIColl(i).Enabled() = False
                Exit For
            End If
        Next
        'Remove Buttom Sep

        For i As Integer = TSIColl.Count - 1 To 0 Step -1
            If TSIColl(i).Enabled Then
                If TSIColl(i).GetType = GetType(ToolStripSeparator) Then TSIColl(i).Enabled() = False
                Exit For
            End If
        Next
        For i As Integer = 0 To TSIColl.Count - 1
            TSIColl(i).Visible = TSIColl(i).Enabled
        Next

    End Sub

    ''' <summary>
    ''' Makes the selected license the default for its OEM and product through the configuration,
    ''' then redraws the overlays. The tree itself is not refreshed.
    ''' </summary>
    Private Sub SetSelectedToDefault()
        If m_Processing Then Exit Sub
        If Me.SelectedNode() Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        Dim oLicense As License = TryCast(Me.SelectedNode.Tag, License)
        Me.m_Configuration.SetDefaultLicense(oLicense)
        SetTreeNodeImages()


    End Sub

    ''' <summary>
    ''' Removes the selected license's default entry and redraws the overlays so the marker
    ''' disappears.
    ''' </summary>
    Private Sub RemoveAsDefault()
        If m_Processing Then Exit Sub
        If Me.SelectedNode() Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        Dim oLicense As License = TryCast(Me.SelectedNode.Tag, License)

        Me.m_Configuration.RemoveDefaultLicense(oLicense)
        SetTreeNodeImages()

    End Sub
    ''' <summary>
    ''' Refreshes node images without rebuilding the tree. Remote server nodes get the active or
    ''' restricted icon. License nodes keep their first image, the lock type set by
    ''' RefreshTreeNodes, and get their overlays rebuilt: in use, then default.
    ''' </summary>
    Private Sub SetTreeNodeImages()
        Me.UltraTree1.BeginUpdate()
        Dim oNode As UltraTreeNode
        Dim oServer As Server
        Dim oLicense As License
        Dim defaultLicKey As String

        For Each oNode In TreeUtilities.AllNodes(Me.UltraTree1)
            oServer = TryCast(oNode.Tag, Server)

            If Not oServer Is Nothing Then
                If Not oServer Is Nothing Then
                    If oServer.ServerType = Server.eServerType.Server Then
                        oNode.LeftImages.Clear()
                        If oServer.Active Then
                            oNode.LeftImages.Add(Me.m_Images.Server)
                        Else
                            oNode.LeftImages.Add(Me.m_Images.ServerRestricted)
                        End If
                    End If
                End If

            End If

            oLicense = TryCast(oNode.Tag, License)

            If Not oLicense Is Nothing Then
                oNode.Text = oLicense.DisplayName()
                ' Defaults are keyed by "OEMId-ProductType"; for example, OEM id 5 and product
                ' type 12 give "5-12".
                defaultLicKey = oLicense.OEMId.ToString() & "-" & oLicense.ProductType.ToString()

                Dim oImageList As New ImageList

                If oLicense.Status = ELicenseStatus.ELICENSE_STATUS_INUSE_EXCLUSIVE Then
                    oImageList.Images.Add(Me.m_Images.LicenseInUse)
                End If

                If Me.m_Configuration.DefaultLicenses.ContainsKey(defaultLicKey) Then
                    Dim oLicRequest As CDrarimexSecLicenseRequest
                    oLicRequest = Me.m_Configuration.DefaultLicenses.Item(defaultLicKey)
                    If oLicRequest.ActivationId.Equals(oLicense.ActivationId) Then
                        Dim oServ As Server = oLicense.Parent.Parent
                        ' The marker shows when the stored activation id matches and either the
                        ' stored address is empty and the license is on the local server, or the
                        ' address equals the server's address ignoring case.
                        If ((oLicRequest.Address = "") And (oServ.ServerType = SecurityGUI.Server.eServerType.Local)) Or String.Compare(oLicRequest.Address, oServ.Address, True) = 0 Then
                            oImageList.Images.Add(Me.m_Images.DefaultLicense)
                        End If
                    End If
                End If
                ' Removes everything after the first image, so overlays from an earlier pass do
                ' not pile up.
                If oNode.LeftImages.Count > 1 Then
                    For intIndex As Integer = oNode.LeftImages.Count - 1 To 1 Step -1
                        oNode.LeftImages.RemoveAt(intIndex)
                    Next
                End If

                If oImageList.Images.Count > 0 Then
                    For intIndex As Integer = 0 To oImageList.Images.Count - 1
                        oNode.LeftImages.Add(oImageList.Images(intIndex))
                    Next
                End If
            End If

        Next
        Me.UltraTree1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Casts the Tag to License directly, relying on SetGuiState enabling the release item only for
    ''' license nodes. Errors from the configuration are swallowed and skip the refresh.
    ''' </summary>
    Private Sub FreeSelectedLicense()
        If m_Processing Then Exit Sub
        If Me.SelectedNode() Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        Dim oLicense As License
        oLicense = CType(Me.SelectedNode.Tag, License)

        Try
            Me.m_Configuration.FreeLicense(oLicense)
            Me.RefreshData()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as release: direct cast, configuration call, and a refresh only when the call
    ''' does not throw.
    ''' </summary>
    Private Sub BorrowLicense()
        If m_Processing Then Exit Sub
        If Me.SelectedNode() Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        Dim oLicense As License
        oLicense = CType(Me.SelectedNode.Tag, License)

        Try
            Me.m_Configuration.BorrowLicense(oLicense)
            Me.RefreshData()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ReturnBorrowedLicense()
        If m_Processing Then Exit Sub
        If Me.SelectedNode() Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        Dim oLicense As License
        oLicense = CType(Me.SelectedNode.Tag, License)

        Try
            Me.m_Configuration.ReturnBorrowedLicense(oLicense)
            Me.RefreshData()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub RenewBorrowedLicense()
        If m_Processing Then Exit Sub
        If Me.SelectedNode() Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub

        Dim oLicense As License
        oLicense = CType(Me.SelectedNode.Tag, License)

        Try
            Me.m_Configuration.RenewBorrowedLicense(oLicense)
            Me.RefreshData()
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Double-clicking a license toggles its default state. Other nodes are ignored.
    ''' </summary>
    Private Sub UltraTree1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraTree1.DoubleClick
        Dim License As License = GetSelectedLicense()
        If License Is Nothing Then Exit Sub

        If Me.m_Configuration.DefaultLicenseExists_OEM_Product_Activation(License) Then
            RemoveAsDefault()
        Else
            SetSelectedToDefault()
        End If

    End Sub
    Private Sub RemoveDefaultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveAsDefault()
    End Sub

    ''' <summary>
    ''' Returns the selected node's License, or Nothing for no selection, an empty Tag or a
    ''' non-license node.
    ''' </summary>
    Friend Function GetSelectedLicense() As License
        If SelectedNode() Is Nothing Then Return Nothing
        If SelectedNode.Tag Is Nothing Then Return Nothing
        Return TryCast(SelectedNode.Tag, License)

    End Function

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_HelpAbout.Click
        ' Holding Ctrl or Shift while choosing About runs the trusted-storage repair action
        ' instead of opening the About box.
        If My.Computer.Keyboard.CtrlKeyDown() Or My.Computer.Keyboard.ShiftKeyDown() Then
            frmTrustedStorageError.ActivateRepairFile(_LicenseManager)
            Exit Sub
        End If

        Dim dlg As New AboutBox1(Me.IsClient)
        dlg.ShowDialog(Me)
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DeleteSelected()
    End Sub

    Private Sub ToolStripDropDownButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ToolStripDropDownButtonCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub BorrowLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_BorrowLicense.Click
        BorrowLicense()
    End Sub

    Private Sub ReturnBorrowedLicesneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_ReturnBorrowedLicesne.Click
        ReturnBorrowedLicense()
    End Sub

    Private Sub RenewBorrowedLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_RenewBorrowedLicense.Click
        RenewBorrowedLicense()
    End Sub

    Private Sub DeactivateLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_DeactivateLicense.Click
        DeactivateLicense()
    End Sub

    ''' <summary>
    ''' Opens the modal deactivation wizard for the selected license. The tree is not refreshed
    ''' here.
    ''' </summary>
    Friend Sub DeactivateLicense()
        Dim oSelectedLicense As License = Me.GetSelectedLicense()
        If Not oSelectedLicense Is Nothing Then
            Dim oWiz As New DeactivateWizard
            oWiz.Initialize(Me.m_Configuration, oSelectedLicense)
            oWiz.ShowDialog(Me)
        End If
    End Sub


    ''' <summary>
    ''' Recomputed each time the context menu opens, so it matches the current selection and service
    ''' state.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        SetGuiState()

    End Sub

    ''' <summary>
    ''' Refreshes requested by the configuration are ignored while a background job runs, because
    ''' RefreshData checks m_Processing.
    ''' </summary>
    Private Sub m_Configuration_RefreshData(ByVal Sender As Object, ByVal e As System.EventArgs) Handles m_Configuration.RefreshData
        Me.RefreshData()

    End Sub

    Private Sub MNU_LockingDevices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_LockingDevices.Click
        Dim dlg As New ViewLockingDevices
        dlg.Initialize(Me.m_Configuration)
        dlg.ShowDialog(Me)

    End Sub


    ''' <summary>
    ''' Prints the license's print text using the form's font.
    ''' </summary>
    Private Sub CM_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CM_Print.Click
        Dim oSelectedLicense As License = Me.GetSelectedLicense()
        If Not oSelectedLicense Is Nothing Then
            Dim printer As New TextPrinter
            printer.Text = oSelectedLicense.GetPrintText
            printer.Font = Me.Font
            printer.Print(Me)

        End If
    End Sub


    ''' <summary>
    ''' Writes the authorized-users grid back for the license that is losing selection. Every
    ''' non-empty first cell is added, then every stored user missing from the grid is removed, then
    ''' the manager saves. Empty cells, such as a new-row placeholder, are skipped. The grid must
    ''' still hold this license's users, which UpdateNextLicense loaded when it was selected.
    ''' </summary>
    Private Sub UpdateCurrentLicense()
        If Me.UltraTree1.SelectedNodes.Count > 0 Then
            Dim oLicense As License = TryCast(Me.UltraTree1.SelectedNodes(0).Tag, License)
            If Not oLicense Is Nothing Then
                Dim serialnumber As String = oLicense.SerialNumber.ToString()
                Dim AuthUsers As New List(Of String)

                For Each oRow As Windows.Forms.DataGridViewRow In Me.DataGridViewAuthorizedUsers.Rows
                    Dim oUser As Object = oRow.Cells(0).Value
                    If Not oUser Is Nothing Then
                        AuthUsers.Add(oUser.ToString())
                    End If
                Next

                With Me.m_Configuration.oSecConfigMgr
                    For Each sUsername As String In AuthUsers
                        .AddToAuthorizedList(sUsername, serialnumber)
                    Next
                    For Each sUsername As String In .GetAuthorizedUsers(serialnumber)
                        If Not AuthUsers.Contains(sUsername) Then
                            .RemoveFromAuthorizedList(sUsername, serialnumber)
                        End If
                    Next
                    .Save()
                End With


            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the authorized users of the license about to be selected into the grid, replacing all
    ''' rows. Selecting a non-license node leaves the old rows in place.
    ''' </summary>
    Private Sub UpdateNextLicense(ByVal e As BeforeSelectEventArgs)

        If e.NewSelections.Count > 0 Then
            Dim oLicense As License = TryCast(e.NewSelections(0).Tag, License)

            If Not oLicense Is Nothing Then
                WinApi.SuspendPainting(Me.TabControl1)

                Dim sserialnumber As String = oLicense.SerialNumber.ToString
                Dim AuthorizedUsers As IList = Me.m_Configuration.oSecConfigMgr.GetAuthorizedUsers(sserialnumber)

                Me.DataGridViewAuthorizedUsers.Rows.Clear()
                For Each sUSer As String In AuthorizedUsers
                    Me.DataGridViewAuthorizedUsers.Rows.Add(New Object() {sUSer})
                Next

                WinApi.ResumePainting(Me.TabControl1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The save must run before the load, because both use the same grid: loading first would
    ''' overwrite the rows about to be saved.
    ''' </summary>
    Private Sub UltraTree1_BeforeSelect(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTree.BeforeSelectEventArgs) Handles UltraTree1.BeforeSelect
        ' Save the current selected license's authorized users
        Me.UpdateCurrentLicense()

        ' Load the newly selected license's authorized users into the DataGridView
        Me.UpdateNextLicense(e)
    End Sub

End Class
