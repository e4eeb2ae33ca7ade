' Wizard page that deactivates a license in two stages. Initializing with a license asks the
' activation manager for a deactivation code and shows it. Pressing Finish then hands that code to
' the configuration to complete the deactivation. The code and the license details can also be
' printed, copied or saved as text, and all three use the same text builder.
Imports System.Text
Public Class Wiz_DeActivate
    Inherits SecurityGUI.Wiz_BaseControl

    Private m_DeactivationCode As String

    ''' <summary>
    ''' Overload without a license sets up the buttons: Back disabled, Next labelled Finish and
    ''' enabled, and Cancel disabled.
    ''' </summary>
    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration)
        FireSetBackButtonStatus(False, My.Resources.WizBackButton)
        FireSetNextButtonStatus(True, My.Resources.WizFinishButton)
        FireSetCancelButtonStatus(False, "")
        MyBase.Initialize(oConfiguration)
    End Sub

    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration, ByRef Lic As License)
        MyBase.Initialize(oConfiguration, Lic)
        ' The label is cleared first so that a failed request does not leave an earlier code on
        ' screen.
        Me.LabelDeactivationCodeLine2.Text = ""
        Try
            m_DeactivationCode = Configuration.oSecSystem.GetActivationManager().Deactivate(Lic.DPLicenseObj)
            Me.LabelDeactivationCodeLine2.Text = m_DeactivationCode
        Catch ex As System.Exception
            Utilities.ShowError(My.Resources.ErrorDeactivatingLicense & ControlChars.CrLf & ControlChars.CrLf & ex.Message)
            ' On failure, only the Finish button is disabled before returning, so the page cannot
            ' reach CanPerformNextStep through Finish with a code that failed.
            FireSetNextButtonStatus(False, My.Resources.WizFinishButton)
            Exit Sub
        End Try
        FireSetBackButtonStatus(False, My.Resources.WizBackButton)
        FireSetNextButtonStatus(True, My.Resources.WizFinishButton)
        FireSetCancelButtonStatus(False, "")

    End Sub

    Public Overrides Function CanPerformNextStep() As Boolean

        ' An empty code only triggers a warning; the deactivation call below still runs with it.
        If m_DeactivationCode = "" Then
            Utilities.ShowError(My.Resources.LicenseDeactivationInvalid & ControlChars.CrLf & My.Resources.ContactDPDeactivationAssistance)
        End If
        Dim bRc As Boolean = False
        Try
            ' If the call throws, bRc stays False, so neither the success message nor the refresh
            ' runs.
            bRc = Configuration.DeactivateLicense(License, m_DeactivationCode)
        Catch ex As System.Exception
            Utilities.ShowError(My.Resources.DeactivationNotCompleted & ControlChars.CrLf & ControlChars.CrLf & ex.Message _
                      & ControlChars.CrLf & ControlChars.CrLf & My.Resources.ContactDPDeactivationAssistance)

        End Try

        If bRc Then
            Utilities.ShowInformation(My.Resources.DeactivationCompletedSuccessfully)
            Configuration.FireRefreshData()
        End If

        ' Finish is fired and True is returned whether deactivation succeeded or failed, so the
        ' wizard closes in both cases.
        FireOnFinish()
        Return True
    End Function

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Parent.Focus()
    End Sub

    Private Sub LinkLabelPrint_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelPrint.LinkClicked

        Dim oPrinter As New TextPrinter
        oPrinter.Font = Me.Font
        oPrinter.Text = GetPrintText()
        ' Printing errors are swallowed, so a failed print gives the user no message.
        Try
            oPrinter.Print(Me)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub LinkLabelCopy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelCopy.LinkClicked
        Try
            ' Clipboard failures, such as another process holding the clipboard, are ignored
            ' silently.
            Clipboard.Clear()
            Clipboard.SetText(GetPrintText)
        Catch ex As Exception

        End Try
    End Sub

    Private Function GetPrintText() As String

        ' The layout is a header line with the license display name and code, two blank lines,
        ' then the license's own print text.
        Dim sb As New StringBuilder()
        sb.AppendLine(My.Resources.DeactivationCodeForLicense + " " + Me.License.DisplayName + ": " + m_DeactivationCode)
        sb.AppendLine()
        sb.AppendLine()
        sb.AppendLine(Me.License.GetPrintText)
        Return sb.ToString

    End Function

    Private Sub LinkLabelSave_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelSave.LinkClicked
        Dim fdlg As New SaveFileDialog
        Dim strFileName As String = ""
        With fdlg
            .Filter = My.Resources.SaveDlgFilterText & " (*.txt)|*.txt"
            .RestoreDirectory = True
            .Title = My.Resources.SaveDeactivationFile
            .AddExtension = True

        End With
        If fdlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strFileName = fdlg.FileName
            fdlg.Dispose()
        End If
        ' strFileName stays empty when the dialog is cancelled, so nothing is written.
        If strFileName <> "" Then
            Try
                Utilities.WriteTextFile(strFileName, GetPrintText, False)
            Catch ex As Exception
                Utilities.ShowError(ex.Message)
            End Try
        End If
    End Sub
End Class
