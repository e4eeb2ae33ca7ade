' The final wizard page, which shows the company name and address taken from WebActivation, with
' Next labelled as Finish. Initialize clears both labels and disables Finish, while assigning
' WebActivation fills the labels and enables Finish once both are non-empty, so the assignment
' must come after Initialize. Finishing adds the activation's license files to the configuration
' and raises the finish event.
Imports CallaNia.SecSystem.SecClasses

Public Class Wiz_VerifyCompanyInfo
    Inherits Wiz_BaseControl


#Region " Overrides "

    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration)
        m_Config = oConfiguration
        FireSetBackButtonStatus(True, My.Resources.WizBackButton)
        FireSetNextButtonStatus(False, My.Resources.WizFinishButton)
        MyBase.Initialize(oConfiguration)
        LabelName2.Text = ""
        LabelAddress2.Text = ""
    End Sub

    ''' <summary>
    ''' Finishing requires both labels to be non-empty. Only then are the license files added and
    ''' the finish event fired.
    ''' </summary>
    Public Overrides Function CanPerformNextStep() As Boolean
        If LabelAddress2.Text <> "" AndAlso LabelName2.Text <> "" Then
            m_Config.AddLicense(WebActivation.LicenseFiles)
            FireOnFinish()
            Return True
        End If
        Return False
    End Function

#End Region

    Private m_Settings As UserAppSettings
    Private m_Config As Configuration
    ''' <summary>
    ''' Setting this fills both labels and re-evaluates whether Finish can be enabled.
    ''' </summary>
    Friend Property WebActivation() As WebActivation
        Get
            Return m_WebActivation
        End Get
        Set(ByVal value As WebActivation)
            m_WebActivation = value
            LabelName2.Text = m_WebActivation.CompanyName
            LabelAddress2.Text = m_WebActivation.CompanyAddress
            SetGUI()
        End Set
    End Property
    Private m_WebActivation As WebActivation

    ''' <summary>
    ''' Only ever enables Finish. An empty name or address leaves the state set by Initialize
    ''' unchanged.
    ''' </summary>
    Private Sub SetGUI()
        If LabelAddress2.Text <> "" AndAlso LabelName2.Text <> "" Then
            FireSetNextButtonStatus(True)
        End If
    End Sub
End Class
