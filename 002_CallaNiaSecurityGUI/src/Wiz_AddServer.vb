' Collects a port, an address and a display name for a new server, checks them and registers the
' server through the shared configuration. Initialize starts a timer whose ticks enable Next only
' while the port and server boxes are filled. After a successful add, CanPerformNextStep stops and
' disposes that timer, so Initialize must run first. An optional panel lists the servers in the
' user's domain; picking one copies its name into the name and server boxes. Pressing Enter in the
' server box submits directly.
Option Strict On
Option Explicit On

Imports System.Collections
Imports System.Security.Principal
Public Class Wiz_AddServer

    Private m_Port As Integer
    Private m_Address As String
    Private m_ServerName As String
    Private WithEvents m_timer As Timer

    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration)
        FireSetBackButtonStatus(True, My.Resources.WizBackButton)
        FireSetNextButtonStatus(True, My.Resources.WizFinishButton)
        MyBase.Initialize(oConfiguration)
        m_timer = New Timer()
        ' Every 250 ms the tick re-enables Next only when the server and port boxes are filled, so
        ' the enabled state set above lasts only until the first tick.
        m_timer.Interval = 250
        m_timer.Start()
    End Sub
    Public Overrides Function CanPerformNextStep() As Boolean
        Try
            ' Non-numeric text such as "abc" throws and lands in the catch. Because the port is
            ' checked first, its error appears before the blank-server check.
            m_Port = CType(TextBoxPort.Text, Integer)
        Catch ex As Exception
            Utilities.ShowError(My.Resources.InvalidPortNumber)
            TextBoxPort.SelectAll()
            TextBoxPort.Focus()
            Return False
        End Try
        m_Address = TextBoxServer.Text
        If m_Address = "" Then
            Utilities.ShowError(My.Resources.ServerCannotBeBlank)
            Return False
        End If
        m_ServerName = TextBoxName.Text
        If m_ServerName = "" Then
            ' A blank name falls back to the address: server "srv01" with no name is stored under
            ' the name "srv01".
            m_ServerName = m_Address
        End If

        Dim bResult As Boolean = MyBase.Configuration.AddServer(m_Port, m_Address, m_ServerName)
        ' On failure OnFinish is not raised and the timer keeps running, so the user can edit the
        ' fields and retry.
        If Not bResult Then
            Utilities.ShowError(My.Resources.ErrorAddingServer)
            Return False
        End If
        FireOnFinish()
        m_timer.Stop()
        m_timer.Dispose()
        Return True
    End Function

    Public Sub HideServers()
        PanelServersContainer.Visible = False
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        PanelServersContainer.Visible = CheckBox1.Checked
        If (PanelServersContainer.Visible) Then
            RefreshTree()
        End If
    End Sub

    Private Sub RefreshTree()
        Try
            Dim initializingNode As New TreeNode(My.Resources.InitializingServer)
            TreeView1.Nodes.Add(initializingNode)
            WinApi.SuspendPainting(TreeView1)
            Dim domain As String = Environment.UserDomainName
            ' The tree is cleared on every refresh. This removes the placeholder and any earlier
            ' listing before the domain is rebuilt.
            TreeView1.Nodes.Clear()
            Dim nodeList As New TreeNode
            With nodeList
                .Text = domain
                ' The root node has an empty tag, so selecting it blanks both text boxes, and
                ' CanProceed then treats the form as incomplete.
                .Tag = ""
            End With
            TreeView1.Nodes.Add(nodeList)
            Dim machines As New ArrayList
            Try
                Dim netManage As New NetworkManagement(domain)
                ' Enumeration failures are ignored and the list stays empty, so only the domain
                ' node appears.
                machines = netManage.GetMachines(Environment.UserDomainName, NetworkManagement.ServerType.SERVER)
            Catch ex As Exception
            End Try

            If machines IsNot Nothing Then
                For Each machine As String In machines

                    Dim subItem As New TreeNode
                    With subItem
                        .Text = machine
                        .Tag = machine
                    End With

                    nodeList.Nodes.Add(subItem)
                Next
            End If
            If nodeList IsNot Nothing Then
                nodeList.ExpandAll()
            End If
        Catch ex As Exception
            Utilities.ShowError(My.Resources.ErrorInitializingServers)
        Finally
            TreeView1.Text = ""
            ' Painting resumes in Finally, so a failure while building the tree does not leave it
            ' frozen.
            WinApi.ResumePainting(TreeView1)
        End Try
    End Sub

    Private Function CanProceed() As Boolean
        ' Only emptiness is checked here. Whether the port is numeric is decided later, in
        ' CanPerformNextStep.
        If TextBoxPort.Text = "" OrElse TextBoxServer.Text = "" Then
            Return False
        End If
        Return True
    End Function

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If e.Node IsNot Nothing AndAlso e.Node.Tag IsNot Nothing Then
            TextBoxName.Text = CType(e.Node.Tag, String)
            TextBoxServer.Text = CType(e.Node.Tag, String)
        End If
    End Sub

    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_timer.Tick
        FireSetNextButtonStatus(CanProceed())
    End Sub

    Private Sub TextBoxServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxServer.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Return OrElse e.KeyCode = Keys.Return Then
            If CanProceed() Then
                ' The result is ignored, because CanPerformNextStep reports any validation error
                ' itself.
                Me.CanPerformNextStep()
            End If
        End If
    End Sub
End Class
