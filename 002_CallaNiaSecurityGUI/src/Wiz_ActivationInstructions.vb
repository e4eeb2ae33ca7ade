''' <summary>
''' Builds the closing wizard page that shows the activation instructions and the locking devices
''' reported by the security system's activation manager, and lets the user copy or print that text.
''' Initialize fills the text box once from the configuration and then passes the configuration to
''' the base page. Pressing Finish only raises the finish event.
''' </summary>
Public Class Wiz_ActivationInstructions
    Private m_Config As Configuration
    Friend Overrides Sub Initialize(ByRef oConfiguration As Configuration)
        m_Config = oConfiguration
        FireSetBackButtonStatus(True, My.Resources.WizBackButton)
        FireSetNextButtonStatus(True, My.Resources.WizFinishButton)
        ' The device list follows a blank line and a heading, so copied or printed text keeps the
        ' same layout as the screen.
        TextBox1.Text = My.Resources.ActivationInstructions & ControlChars.NewLine + ControlChars.NewLine + My.Resources.AvailableLockingDevices + ControlChars.NewLine + GetLockingDeviceList(m_Config)
        MyBase.Initialize(oConfiguration)
    End Sub
    Friend Function GetLockingDeviceList(ByRef oConfiguration As Configuration) As String
        Dim Manager As CallaNia.SecSystem.SecInterfaces.IDrarimexSecActivationMgr = oConfiguration.oSecSystem.GetActivationManager()
        Dim MyList As IList = Nothing
        Dim Builder As New System.Text.StringBuilder
        ' Each entry becomes one line of the form "description - code". An empty list yields an
        ' empty string, which leaves only the heading.
        MyList = Manager.GetLockData()
        Dim oLockData As SecSystem.SecInterfaces.SLockData
        For Each oLockData In MyList
            Builder.AppendLine(Utilities.GetLockTypeDescription(oLockData.Type) + " - " + oLockData.Code)
        Next
        Return Builder.ToString
    End Function
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Try
            ' Any clipboard failure is swallowed, so the copy then silently does nothing.
            Clipboard.Clear()
            Clipboard.SetText(TextBox1.Text)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim Printer As New TextPrinter
        Printer.Font = TextBox1.Font
        Printer.Text = TextBox1.Text
        Try
            Printer.Print(Me)
        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Function CanPerformNextStep() As Boolean
        ' Nothing is validated here, so Finish always succeeds after raising OnFinish.
        FireOnFinish()
        Return True
    End Function

    Private Sub ToolStripButtonViewLockDevices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As New ViewLockingDevices
        f.Initialize(m_Config)
        f.ShowDialog(Me)
    End Sub

End Class
