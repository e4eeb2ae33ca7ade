' Shows four selectable panels as one wizard step and keeps at most one of them highlighted as the
' chosen option. A click on a panel goes through the SelectedWizOption setter, which whitens all
' panels, tints the chosen one and enables Next, and then raises OnSelectionChange with the new
' option. A double click does the same and then presses the parent AddWizard's Next button.
' Initialize fills panel texts from resources and disables Back and Next, and CanPerformNextStep
' blocks the internet option when no connection is found.
Option Strict Off
Option Explicit On 
Imports System
Imports System.Windows.Forms
Imports CallaNia.SecSystem
Public Class Wiz_ChooseOption
    Inherits Wiz_BaseControl

    ''' <summary>
    ''' None means that no panel is highlighted and Next stays disabled; the other values each map
    ''' to one panel in the SelectedWizOption setter.
    ''' </summary>
    Public Enum eWizOption As Integer
        None = 0
        ConnectToInternet = 1
        ActivateInstructions = 2
        AddLicenseFile = 3
        AddServerConnection = 4
    End Enum

    ''' <summary>
    ''' Background for the chosen panel; ClearSelection resets every panel to white.
    ''' </summary>
    Private SEL_COLOR As System.Drawing.Color = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.GradientInactiveCaption)
    Public Event OnSelectionChange(ByVal Sender As Object, ByVal e As SelectionChangedEventArg)
    Private m_CurrentWizOption As eWizOption = eWizOption.None

    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration)
        SC_ConnectToInternet.Title = My.Resources.CO_Internet_Title
        SC_ConnectToInternet.Description = My.Resources.CO_Internet_Desc

        SC_ActivateInstructions.Title = My.Resources.CO_ActivatInst_Title
        SC_ActivateInstructions.Description = My.Resources.CO_ActivatInst_Desc

        SC_AddLicenseFile.Title = My.Resources.CO_AddLicenseFile_Title
        SC_AddLicenseFile.Description = My.Resources.CO_AddLicenseFile_Desc

        SC_AddServer.Title = My.Resources.CO_AddServer_Title
        SC_AddServer.Description = My.Resources.CO_AddServer_Desc

        ' Both buttons start disabled; within this class Next is enabled again only by
        ' SelectControl, once a panel is chosen.
        FireSetBackButtonStatus(False, My.Resources.WizBackButton)
        FireSetNextButtonStatus(False, My.Resources.WizNextButton)

        MyBase.Initialize(oConfiguration)
    End Sub

    ''' <summary>
    ''' Only the internet option is checked: when Utilities.ConnectionAvailable is false it shows an
    ''' error and refuses, while every other value, None included, returns True.
    ''' </summary>
    Public Overrides Function CanPerformNextStep() As Boolean
        If SelectedWizOption = eWizOption.ConnectToInternet Then
            If Utilities.ConnectionAvailable = True Then
                Return True
            Else
                Utilities.ShowError(My.Resources.ConnectionError)
                Return False
            End If
        End If
        Return True
    End Function

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Resets the field to None, disables Next and whitens all four panels, so any caller that sets
    ''' a value must store it after this call.
    ''' </summary>
    Private Sub ClearSelection()
        FireSetNextButtonStatus(False)
        m_CurrentWizOption = eWizOption.None
        SC_ConnectToInternet.BackColor = System.Drawing.Color.White
        SC_ActivateInstructions.BackColor = System.Drawing.Color.White
        SC_AddLicenseFile.BackColor = System.Drawing.Color.White
        SC_AddServer.BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Clearing first keeps one highlight at a time. For example, moving from AddServer to
    ''' AddLicenseFile whitens AddServer before it tints AddLicenseFile, and then Next is enabled
    ''' again.
    ''' </summary>
    Private Sub SelectControl(ByVal Ctrl As Object)
        ClearSelection()
        Dim s As SelectionControl = CType(Ctrl, SelectionControl)
        s.BackColor = SEL_COLOR
        FireSetNextButtonStatus(True)
    End Sub

    ''' <summary>
    ''' Setting the property before raising the event means that listeners reading SelectedWizOption
    ''' already see the new value.
    ''' </summary>
    Private Sub SC_ConnectToInternet_OnSelect(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_ConnectToInternet.OnSelect
        SelectedWizOption = eWizOption.ConnectToInternet
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.ConnectToInternet))
    End Sub

    Private Sub SC_AddServer_OnSelect(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_AddServer.OnSelect
        SelectedWizOption = eWizOption.AddServerConnection
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.AddServerConnection))
    End Sub

    Private Sub SC_AddLicenseFile_OnSelect(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_AddLicenseFile.OnSelect
        SelectedWizOption = eWizOption.AddLicenseFile
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.AddLicenseFile))
    End Sub

    Private Sub SC_ActivateInstructions_OnSelect(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_ActivateInstructions.OnSelect
        SelectedWizOption = eWizOption.ActivateInstructions
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.ActivateInstructions))
    End Sub

    ''' <summary>
    ''' A double click selects, notifies and then advances the wizard, as if the user had clicked
    ''' the panel and then Next.
    ''' </summary>
    Private Sub SC_ActivateInstructions_OnDoubleClickControl(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_ActivateInstructions.OnDoubleClickControl
        SelectedWizOption = eWizOption.ActivateInstructions
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.ActivateInstructions))
        Me.PerformNextClick()
    End Sub


    Private Sub SC_AddLicenseFile_OnDoubleClickControl(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_AddLicenseFile.OnDoubleClickControl
        SelectedWizOption = eWizOption.AddLicenseFile
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.AddLicenseFile))
        Me.PerformNextClick()
    End Sub

    Private Sub SC_AddServer_OnDoubleClickControl(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_AddServer.OnDoubleClickControl
        SelectedWizOption = eWizOption.AddServerConnection
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.AddServerConnection))
        Me.PerformNextClick()
    End Sub

    Private Sub SC_ConnectToInternet_OnDoubleClickControl(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SC_ConnectToInternet.OnDoubleClickControl
        SelectedWizOption = eWizOption.ConnectToInternet
        RaiseEvent OnSelectionChange(Me, New SelectionChangedEventArg(eWizOption.ConnectToInternet))
        Me.PerformNextClick()
    End Sub

    ''' <summary>
    ''' The control must be hosted on an AddWizard form, because the cast fails otherwise.
    ''' PerformClick raises the button's Click event just as a user click would.
    ''' </summary>
    Private Sub PerformNextClick()
        Dim w As AddWizard = CType(Me.ParentForm, AddWizard)
        w.ButtonNext.PerformClick()
    End Sub

    Public Property SelectedWizOption() As eWizOption
        Get
            Return m_CurrentWizOption
        End Get
        Set(ByVal Value As eWizOption)
            ' A value outside the enum matches no case, so the panels stay as they are while the
            ' field still takes that value.
            Select Case Value
                Case eWizOption.ActivateInstructions
                    SelectControl(Me.SC_ActivateInstructions)
                Case eWizOption.AddLicenseFile
                    SelectControl(Me.SC_AddLicenseFile)
                Case eWizOption.AddServerConnection
                    SelectControl(Me.SC_AddServer)
                Case eWizOption.ConnectToInternet
                    SelectControl(Me.SC_ConnectToInternet)
                Case eWizOption.None
                    ClearSelection()
            End Select
            ' This must come after the Select: ClearSelection, reached through SelectControl,
            ' resets the field to None, so storing the value earlier would lose the choice.
            m_CurrentWizOption = Value
        End Set
    End Property

    Private Sub SC_AddLicenseFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SC_AddLicenseFile.Load

    End Sub
End Class
