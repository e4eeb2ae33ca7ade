' Shows a dialog that lists the user's domain as a root tree node, with the server machines
' returned by NetworkManagement.GetMachines as its children. RefreshTree rebuilds the whole tree
' each time it runs. It runs from the constructor, again on the first Shown event, and from
' BackgroundWorker1's DoWork. Pressing OK stores the selected node's tag in Address and the
' checkbox state in AddAsIP, then closes with DialogResult.OK so callers can read those
' properties. IPAddress resolves Address again on every read.
Imports CallaNia.SecSystem.SecClasses
Imports CallaNia.SecSystem.SecAdapters
Friend Class frmBrowseNetwork
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Makes sure the rebuild in Shown happens only on the first time the form is shown.
    ''' </summary>
    Private m_shown As Boolean = False


    Public Sub New()

        InitializeComponent()
        ' Turns off the runtime's cross-thread control check for all controls, so RefreshTree can
        ' update TreeView1 when it runs from BackgroundWorker1's DoWork.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        RefreshTree()

    End Sub
    Private Sub frmBrowseNetwork_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim domainNode As TreeNode = TreeView1.Nodes(0)

    End Sub

    Private Sub frmBrowseNetwork_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If m_shown Then
            Exit Sub
        End If
        m_shown = True
        RefreshTree()

    End Sub
    Private Sub RefreshTree()

        Try

            TreeView1.Text = My.Resources.Resources.InitializingServer
            ' The Finally block resumes painting, so the tree repaints even when building it
            ' fails.
            WinApi.SuspendPainting(TreeView1)

            'we want to show the computers that are members of a specific domain
            Dim computerDomain As String = Environment.UserDomainName
            Dim domainNode As TreeNode
            TreeView1.Nodes.Clear()

            'add the domain node
            domainNode = New TreeNode
            With domainNode
                .Text = computerDomain
                ' The empty tag makes the domain root unselectable, because ButtonOK_Click rejects
                ' an empty address.
                .Tag = ""
            End With
            TreeView1.Nodes.Add(domainNode)

            'get the domain machines that are servers
            Dim lstMachines As New ArrayList
            Dim lstMachineMember As String
            ' A failure while listing machines is swallowed here, so the result is a domain node
            ' with no children instead of the outer error message.
            Try
                Dim netManage As New NetworkManagement(computerDomain)
                lstMachines = netManage.GetMachines(Environment.UserDomainName, NetworkManagement.ServerType.SERVER)
            Catch ex As Exception
            End Try


            If lstMachines IsNot Nothing Then
                'add all machines
                For Each lstMachineMember In lstMachines
                    Dim domainMachineNode As New TreeNode
                    With domainMachineNode
                        .Text = lstMachineMember
                        ' The tag holds the machine name, which ButtonOK_Click copies into
                        ' Address.
                        .Tag = lstMachineMember
                    End With
                    domainNode.Nodes.Add(domainMachineNode)
                Next lstMachineMember
            End If
            If domainNode IsNot Nothing Then
                domainNode.ExpandAll()
            End If
        Catch ex As Exception
            Utilities.ShowError(My.Resources.Resources.ErrorInitializingServers)
        Finally
            TreeView1.Text = ""
            WinApi.ResumePainting(TreeView1)
        End Try

    End Sub

    Dim m_Address As String
    Public ReadOnly Property Address() As String
        Get
            Return m_Address
        End Get
    End Property

    Public ReadOnly Property IPAddress() As String
        Get

            ' Stays empty when GetIpAddress throws, so callers get "" instead of an exception.
            Dim ip As String = ""
            Try
                ip = CDrarimexSecUtils.GetIpAddress(m_Address)
            Catch ex As Exception
            End Try
            Return ip
        End Get
    End Property

    Dim m_AddAsIP As Boolean
    Public ReadOnly Property AddAsIP() As Boolean
        Get
            Return m_AddAsIP
        End Get
    End Property

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Me.m_AddAsIP = Me.CheckBoxAddAsIP.Checked

        Me.m_Address = ""
        ' No selection, a Nothing tag and the domain root's empty tag all leave Address empty, so
        ' all three reach the same error path.
        If Me.TreeView1.SelectedNode IsNot Nothing AndAlso Me.TreeView1.SelectedNode.Tag IsNot Nothing Then
            Me.m_Address = Me.TreeView1.SelectedNode.Tag
        End If
        If Me.m_Address = "" Then
            Utilities.ShowError("Please select a valid server!")
            Exit Sub
        End If
        ' Closes with OK only after a non-empty Address is set, so callers that check DialogResult
        ' can rely on Address.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        RefreshTree()
    End Sub
End Class
