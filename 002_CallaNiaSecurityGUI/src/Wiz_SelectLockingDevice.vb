' A wizard page that lists the locking devices reported by the activation manager and lets the
' user choose one. Each tree node carries its SLockData in Tag. LockCode and LockType read the
' selected node's Tag, and selecting a node enables Next and, when WebActivation has been
' assigned, copies the code and type into it. The toolbar refreshes the list, copies the selected
' code to the clipboard, or prints every listed lock. The image list is rebuilt on each Initialize
' and released once the page lets the wizard advance.
Imports System.ComponentModel
Imports System.Text
Imports Infragistics.Win.UltraWinTree
Imports CallaNia.SecSystem.SecInterfaces

Public Class Wiz_SelectLockingDevice
    Inherits Wiz_BaseControl

#Region " Overrides "

    ''' <summary>
    ''' Next starts disabled and is only enabled by a tree selection. RefreshList reads
    ''' Configuration, so it runs after the base initialization.
    ''' </summary>
    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration)
        FireSetBackButtonStatus(True, My.Resources.WizBackButton)
        FireSetNextButtonStatus(False, My.Resources.WizNextButton)
        TextBoxWarning.Text = My.Resources.RefreshDongleInstructions
        MyBase.Initialize(oConfiguration)

        'create the imagelist, add images to it and assign it to the treeview
        If (Not m_ImageList Is Nothing) Then m_ImageList.Dispose()
        m_ImageList = New ImageList
        Dim images As New images
        m_ImageList.Images.Add("hardwarelock", images.hardwarelock)
        m_ImageList.Images.Add("maclock", images.maclock)
        m_ImageList.Images.Add("floatinglock", images.floatinglock)
        TreeView1.ImageList = m_ImageList

        RefreshList()
    End Sub

    ''' <summary>
    ''' Advancing requires a selected node with lock data. At that point the image list is released,
    ''' and Initialize builds a new one if the page is shown again.
    ''' </summary>
    Public Overrides Function CanPerformNextStep() As Boolean
        If LockCode <> "" Then
            'cleanup
            If (Not m_ImageList Is Nothing) Then
                m_ImageList.Dispose()
                m_ImageList = Nothing
            End If
            Return True
        End If
        Return False
    End Function

#End Region

#Region " Private Members "

    Private m_ImageList As ImageList
    Private m_WebActivation As WebActivation

#End Region

#Region " Friend Properties "

    Friend Property WebActivation() As WebActivation
        Get
            Return m_WebActivation
        End Get
        Set(ByVal value As WebActivation)
            m_WebActivation = value
        End Set
    End Property

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Rebuilds the tree from the current lock data and auto-selects the first node, which raises
    ''' AfterSelect and so enables Next. Print stays disabled when no locks are returned.
    ''' </summary>
    Friend Sub RefreshList()
        TreeView1.Nodes.Clear()
        TSB_Print.Enabled = False

        Dim oSecActivationMgr As IDrarimexSecActivationMgr = Configuration.oSecSystem.GetActivationManager
        For Each oLockData As SLockData In oSecActivationMgr.GetLockData
            Dim oTN As New TreeNode
            With oTN
                ' The node text reads as "<type description> - <code>", and Tag keeps the full
                ' SLockData for the properties and for printing.
                .Text = Utilities.GetLockTypeDescription(oLockData.Type) & " - " & oLockData.Code
                .Tag = oLockData
                ' Lock types not covered by these cases leave ImageKey empty, so those nodes show
                ' no image.
                Select Case oLockData.Type
                    Case EDrarimexLockType.DRARIMEX_HARDWARE, _
                         EDrarimexLockType.DRARIMEX_HARDWARE2, _
                         EDrarimexLockType.DRARIMEX_HARDWARE3, _
                         EDrarimexLockType.DRARIMEX_HARDWARE5, _
                         EDrarimexLockType.DRARIMEX_HARDWAREWLAN
                        .ImageKey = "hardwarelock"
                    Case EDrarimexLockType.DRARIMEX_FLOATING, _
                         EDrarimexLockType.DRARIMEX_FLOATING3
                        .ImageKey = "floatinglock"
                    Case EDrarimexLockType.DRARIMEX_MACADDRESS
                        .ImageKey = "maclock"
                End Select
                .SelectedImageKey = .ImageKey
            End With
            TreeView1.Nodes.Add(oTN)
        Next

        'select the first node
        If TreeView1.Nodes.Count > 0 Then
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End If

        TSB_Print.Enabled = (TreeView1.Nodes.Count > 0)

        TreeView1.Focus()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_Copy.Click
        Dim sCode As String = LockCode

        If sCode <> "" Then
            Clipboard.Clear()
            Clipboard.SetText(sCode)
        End If
    End Sub

    ''' <summary>
    ''' Returns "" when nothing with lock data is selected. Callers treat "" as "no selection".
    ''' </summary>
    Public ReadOnly Property LockCode() As String
        Get
            If Not TreeView1.SelectedNode Is Nothing AndAlso Not TreeView1.SelectedNode.Tag Is Nothing Then
                Dim oLockData = CType(TreeView1.SelectedNode.Tag, SLockData)
                Return oLockData.Code
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when nothing with lock data is selected.
    ''' </summary>
    Public ReadOnly Property LockType() As Integer
        Get
            If Not TreeView1.SelectedNode Is Nothing AndAlso Not TreeView1.SelectedNode.Tag Is Nothing Then
                Dim oLockData = CType(TreeView1.SelectedNode.Tag, SLockData)
                Return oLockData.Type
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Prints all listed locks, not just the selected one, as four lines each. For example, a lock
    ''' with type value 3 and code ABC gives its description, the LockType label followed by 3, the
    ''' LockCode label followed by ABC, and a blank line.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_Print.Click
        Dim sb As New StringBuilder
        For Each oTNode As Windows.Forms.TreeNode In TreeView1.Nodes
            Dim oLock As SLockData = CType(oTNode.Tag, SLockData)
            With sb
                .AppendLine(Utilities.GetLockTypeDescription(oLock.Type))
                .AppendLine(My.Resources.LockType & " " & CInt(oLock.Type).ToString)
                .AppendLine(My.Resources.LockCode & " " & oLock.Code)
                .AppendLine()
            End With
        Next
        Dim oPrinter As New TextPrinter
        oPrinter.Text = sb.ToString
        oPrinter.Print(Me)
    End Sub

#End Region

#Region " Tool Bar "

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_Refresh.Click
        RefreshList()
    End Sub

#End Region

#Region " Treeview "

    ''' <summary>
    ''' Next is enabled only for a node carrying lock data and is never disabled again here.
    ''' WebActivation receives the choice only if it was assigned before the selection.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        TSB_Print.Enabled = True
        If Not TreeView1.SelectedNode Is Nothing AndAlso Not TreeView1.SelectedNode.Tag Is Nothing Then
            FireSetNextButtonStatus(True)
            If Not WebActivation Is Nothing Then
                WebActivation.LockCode = LockCode
                WebActivation.LockType = LockType
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Focus is handed back to the tree, so the instruction text box never keeps it.
    ''' </summary>
    Private Sub TextBoxWarning_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxWarning.GotFocus
        TreeView1.Focus()
    End Sub
End Class
