' Runs a stepped wizard form in which step 1 always shows an option chooser and the chosen option
' decides which control step 2 shows. SetStep rebuilds the panel for a requested step, and the
' Next and Back buttons call it with the current step plus or minus one. Next only advances when
' the current step control's CanPerformNextStep is true. The current step control is kept in a
' WithEvents field, so its finish and button-status events drive this form's buttons and closing.
' Initialize must be called before use because it supplies the config and settings and shows step
' 1. On close, if a web activation object was created, its serial number and customer code are
' written back to the settings and saved.
Imports DrarimexService
Public Class AddWizard
    Public Event AddLicense(ByVal Sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Reassigned on every SetStep, so the OnFinish and button-status handlers respond only to the
    ''' step control currently shown.
    ''' </summary>
    Private WithEvents m_CurrentWizControl As Wiz_BaseControl
    Private m_CurrentStep As Integer = 0
    Private m_Config As Configuration
    Private m_Settings As UserAppSettings
#Region " Control Fields "

    Private WithEvents m_WizChooseOptions As Wiz_ChooseOption      'Step1

    Private m_Wiz_SelectLockingDevice As Wiz_SelectLockingDevice
    Private m_Wiz_EnterSNCustomerCode As Wiz_EnterSNCustomerCode
#End Region

    'Create a new web activation object
    Private m_WebActivation As WebActivation
    ''' <summary>
    ''' Kept across steps, so returning to step 1 pre-selects the earlier choice and later steps
    ''' branch on it; updated by the chooser's OnSelectionChange.
    ''' </summary>
    Private m_SelectedWizOption As Wiz_ChooseOption.eWizOption = Wiz_ChooseOption.eWizOption.None

    Public Sub New()
        'Create new instance
        MyBase.New()
        Me.InitializeComponent()

    End Sub
    Friend Sub Initialize(ByRef Config As Configuration, ByRef Settings As UserAppSettings)
        m_Settings = Settings
        m_Config = Config

        Me.SetStep(1)    'show first step
    End Sub

    Private Sub SetStep(ByVal [Step] As Integer)
        ' Both buttons stay disabled until the new step control raises its SetNextButtonStatus or
        ' SetBackButtonStatus event.
        Me.ButtonNext.Enabled = False
        Me.ButtonBack.Enabled = False
        ' Removing the previous step's control leaves only the new step in the panel.
        Me.Panel1.Controls.Clear()
        Me.ButtonBack.Visible = True


        m_CurrentStep = [Step]
        If m_CurrentStep = 1 Then
            m_WizChooseOptions = New Wiz_ChooseOption()
            m_CurrentWizControl = m_WizChooseOptions    'Keep this variable to control events 

            'Initialize the step and pass properties
            Me.m_WizChooseOptions.Initialize(m_Config)
            m_WizChooseOptions.SelectedWizOption = m_SelectedWizOption
            'Add control to panel
            Me.Panel1.Controls.Add(m_WizChooseOptions)
            Me.m_WizChooseOptions.Dock = DockStyle.Fill   'dock the form
            ' Step 1 never depends on the selected option, so the option switch below is skipped.
            Exit Sub
        End If

        Select Case m_SelectedWizOption
            Case Wiz_ChooseOption.eWizOption.AddServerConnection
                If m_CurrentStep = 2 Then
                    Dim ServerConnection As New Wiz_AddServer()
                    m_CurrentWizControl = ServerConnection

                    'Initialize the step and pass properties
                    ServerConnection.Initialize(m_Config)
                    ServerConnection.HideServers()  'do not populate the list
                    'Add control to panel
                    Me.Panel1.Controls.Add(ServerConnection)
                    ServerConnection.Dock = DockStyle.Fill   'dock the form
                End If
            Case Wiz_ChooseOption.eWizOption.AddLicenseFile
                ' The license-file option shows no control and closes the wizard, and the caller
                ' can still read SelectedWizOption afterwards.
                Me.Close()

            Case Wiz_ChooseOption.eWizOption.ActivateInstructions
                If m_CurrentStep = 2 Then
                    Dim InstructionsControl As New Wiz_ActivationInstructions()
                    m_CurrentWizControl = InstructionsControl

                    InstructionsControl.Initialize(m_Config)

                    Me.Panel1.Controls.Add(InstructionsControl)
                    InstructionsControl.Dock = DockStyle.Fill   'dock the form

                End If

            Case Wiz_ChooseOption.eWizOption.ConnectToInternet
                Select Case m_CurrentStep
                    Case 2
                        ' Created once and reused, so values entered in this step survive moving
                        ' back and forward and are available to FormClosing.
                        If m_WebActivation Is Nothing Then m_WebActivation = New WebActivation(m_Config)

                        ' Seeded from the saved settings only on the first visit; later visits
                        ' keep whatever the control wrote into the shared WebActivation.
                        If m_Wiz_EnterSNCustomerCode Is Nothing Then
                            'First time going to this step
                            m_Wiz_EnterSNCustomerCode = New Wiz_EnterSNCustomerCode
                            m_WebActivation.CustomerCode = m_Settings.CustomerCode
                            m_WebActivation.SerialNumber = m_Settings.SerialNumber
                        End If

                        m_Wiz_EnterSNCustomerCode.Initialize(m_Config)
                        m_CurrentWizControl = m_Wiz_EnterSNCustomerCode    'Keep this variable to control events 
                        m_Wiz_EnterSNCustomerCode.WebActivation = m_WebActivation      'a pointer was passed into the control

                        'Add control to panel
                        Me.Panel1.Controls.Add(m_Wiz_EnterSNCustomerCode)
                        m_Wiz_EnterSNCustomerCode.Dock = DockStyle.Fill   'dock the form


                End Select
            ' Other options, or step numbers with no case above, leave the panel empty and both
            ' buttons disabled.
            Case Else
        End Select
    End Sub

    Public Property SelectedWizOption() As Wiz_ChooseOption.eWizOption
        Get
            Return m_SelectedWizOption
        End Get
        Set(ByVal value As Wiz_ChooseOption.eWizOption)
            m_SelectedWizOption = value
        End Set
    End Property
    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        ' The step control decides whether its input allows advancing; if it does not, the step
        ' and panel stay as they are.
        If m_CurrentWizControl.CanPerformNextStep Then
            Me.SetStep(m_CurrentStep + 1)    'show next step 
        End If
    End Sub

    Private Sub ButtonBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
        Me.SetStep(m_CurrentStep - 1)    'show previous step 
    End Sub

    Private Sub m_CurrentWizControl_OnFinish(ByVal Sender As Object, ByVal e As System.EventArgs) Handles m_CurrentWizControl.OnFinish
        Me.Close()
    End Sub

    Private Sub m_WizChooseOptions_OnSelectionChange(ByVal Sender As Object, ByVal e As SelectionChangedEventArg) Handles m_WizChooseOptions.OnSelectionChange
        m_SelectedWizOption = e.SelectedOption
    End Sub

    Private Sub m_CurrentWizControl_SetBackButtonStatus(ByVal Sender As Object, ByVal e As GUIStatusEventArgs) Handles m_CurrentWizControl.SetBackButtonStatus
        Me.ButtonBack.Enabled = e.Enabled
        ' Disabling Back also hides it, and an empty caption keeps the button's current text.
        Me.ButtonBack.Visible = e.Enabled
        If e.Caption <> "" Then Me.ButtonBack.Text = e.Caption
    End Sub

    Private Sub m_CurrentWizControl_SetNextButtonStatus(ByVal Sender As Object, ByVal e As GUIStatusEventArgs) Handles m_CurrentWizControl.SetNextButtonStatus
        Me.ButtonNext.Enabled = e.Enabled
        If e.Caption <> "" Then Me.ButtonNext.Text = e.Caption
    End Sub

    Private Sub AddWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Present only if the ConnectToInternet step was reached; otherwise the settings are left
        ' untouched.
        If Not m_WebActivation Is Nothing Then
            'save settings
            m_Settings.SerialNumber = m_WebActivation.SerialNumber
            m_Settings.CustomerCode = m_WebActivation.CustomerCode
            m_Settings.Save()
        End If
    End Sub
End Class
