' Confirmation step of the deactivation wizard. Initialize asks the host form to hide Back and
' enable Next, then shows a message naming the license, and moving on is always allowed.
Imports CallaNia.SecSystem

Public Class Wiz_ConfrimDeActivation
    Inherits CallaNia.SecurityGUI.Wiz_BaseControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration)
        FireSetBackButtonStatus(False, My.Resources.WizBackButton)
        FireSetNextButtonStatus(True, My.Resources.WizNextButton)
        MyBase.Initialize(oConfiguration)
    End Sub

    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration, ByRef Lic As License)
        FireSetBackButtonStatus(False, My.Resources.WizBackButton)
        FireSetNextButtonStatus(True, My.Resources.WizNextButton)
        MyBase.Initialize(oConfiguration, Lic)
        ' Every [LicenseName] placeholder in the resource text is replaced by the license's
        ' display name.
        TextBox1.Text = Replace(My.Resources.DeactivationConfirm, "[LicenseName]", Lic.DisplayName)
    End Sub

    Public Overrides Function CanPerformNextStep() As Boolean
        Return True
    End Function


    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        ' Handing focus to the parent keeps the caret out of the message box.
        Me.Parent.Focus()
    End Sub

End Class
