' Runs a two-step license deactivation as a form. Initialize keeps the configuration and license
' and shows step 1, a confirmation control. Next moves to step 2, the deactivation control, only
' once the current control's CanPerformNextStep returns True. The current step control sits in the
' WithEvents field, so its button-status and finish events reach the handlers below whichever step
' is showing.
Imports CallaNia.SecSystem

Public Class DeactivateWizard
    ''' <summary>
    ''' Reassigned on each step; WithEvents moves the event handlers to the new control
    ''' automatically.
    ''' </summary>
    Private WithEvents m_CurrentWizControl As Wiz_BaseControl
    Private m_CurrentStep As Integer = 0
    Private m_Config As Configuration
    Public Event AddLicense(ByVal Sender As Object, ByVal e As EventArgs)

#Region "Members"
    Private m_Settings As UserAppSettings
    Private m_License As License
    Private m_Wiz_ConfirmDeactivation As Wiz_ConfrimDeActivation
    Private m_SelectedWizOption As Wiz_ChooseOption.eWizOption = Wiz_ChooseOption.eWizOption.None
#End Region

#Region "Methods"
    Friend Sub Initialize(ByRef Config As Configuration, ByRef Lic As License)
        m_License = Lic
        m_Config = Config
        Call SetStep(1)
    End Sub

    ''' <summary>
    ''' Both buttons start disabled so the new step control sets their state through its status
    ''' events; for example, step 1 hides Back and enables Next.
    ''' </summary>
    Private Sub SetStep(ByVal [Step] As Integer)
        ButtonNext.Enabled = False
        ButtonBack.Enabled = False
        ' The old control is disposed and removed before its replacement is built.
        If m_CurrentWizControl IsNot Nothing Then m_CurrentWizControl.Dispose()
        Panel1.Controls.Clear()
        ButtonBack.Visible = True
        ' Any number other than 1 or 2, such as 0 after Back from step 1, leaves the panel empty
        ' with both buttons disabled.
        m_CurrentStep = [Step]
        Select Case [Step]
            Case 1
                Dim oDeActWiz As New Wiz_ConfrimDeActivation
                ' The field is set before Initialize so the status events raised during Initialize
                ' already reach this form's handlers.
                m_CurrentWizControl = oDeActWiz
                oDeActWiz.Initialize(m_Config, m_License)
                Panel1.Controls.Add(oDeActWiz)
                oDeActWiz.Dock = DockStyle.Fill
            Case 2
                Dim decAcWiz As New Wiz_DeActivate
                m_CurrentWizControl = decAcWiz
                decAcWiz.Initialize(m_Config, m_License)
                Panel1.Controls.Add(decAcWiz)
                decAcWiz.Dock = DockStyle.Fill
            Case Else
                Return
        End Select
    End Sub
#End Region

#Region "Properties"
    Public Property SelectedWizOption() As Wiz_ChooseOption.eWizOption
        Get
            Return m_SelectedWizOption
        End Get
        Set(ByVal value As Wiz_ChooseOption.eWizOption)
            m_SelectedWizOption = value
        End Set
    End Property
#End Region

#Region "Events"
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Moves forward one step only when the current control reports that it can.
    ''' </summary>
    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        If m_CurrentWizControl.CanPerformNextStep Then
            Call SetStep(m_CurrentStep + 1)
        End If
    End Sub

    Private Sub ButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
        Call SetStep(m_CurrentStep - 1)
    End Sub

    Private Sub m_CurrentWizControl_OnFinish(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles m_CurrentWizControl.OnFinish
        Me.Close()
    End Sub

    Private Sub m_CurrentWizControl_SetBackButtonStatus(ByVal Sender As System.Object, ByVal e As CallaNia.SecurityGUI.GUIStatusEventArgs) Handles m_CurrentWizControl.SetBackButtonStatus
        ' The Enabled flag sets visibility too. An empty caption keeps the current text.
        ButtonBack.Enabled = e.Enabled
        ButtonBack.Visible = e.Enabled
        If e.Caption <> "" Then
            ButtonBack.Text = e.Caption
        End If
    End Sub

    ''' <summary>
    ''' Only Enabled is used; the caption sent with it is ignored here.
    ''' </summary>
    Private Sub m_CurrentWizControl_SetNextButtonStatus(ByVal Sender As System.Object, ByVal e As CallaNia.SecurityGUI.GUIStatusEventArgs) Handles m_CurrentWizControl.SetNextButtonStatus
        ButtonNext.Enabled = e.Enabled
    End Sub

    ''' <summary>
    ''' Cancel is shown or hidden through its whole panel rather than through the button itself.
    ''' </summary>
    Private Sub m_CurrentWizControl_SetCancelButtonStatus(ByVal Sender As System.Object, ByVal e As CallaNia.SecurityGUI.GUIStatusEventArgs) Handles m_CurrentWizControl.SetCancelButtonStatus
        PanelCancelButton.Visible = e.Enabled
    End Sub

    Private Sub AddWizard_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

#End Region

End Class
