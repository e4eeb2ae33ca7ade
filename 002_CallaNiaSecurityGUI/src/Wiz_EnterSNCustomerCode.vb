' A wizard page that collects a customer code and a serial number. It fills both combo boxes from
' the registry and from every licence in the configuration, then uses a WebActivation to activate
' licences and adds the returned licence files to the configuration. Initialize fills the lists,
' and the WebActivation setter selects or appends that object's values. The TextChanged handlers
' keep the Finish button enabled only while both fields have text. CanPerformNextStep writes into
' WebActivation, so that property must be set before the step runs.
Imports CallaNia.SecurityGUI.IxriRia.Registry

Public Class Wiz_EnterSNCustomerCode
    Inherits Wiz_BaseControl

    Private m_Settings As UserAppSettings

    Private m_config As Configuration

    ''' <summary>
    ''' Holds values entered earlier, under the local machine root; a missing value reads as an
    ''' empty string and is skipped.
    ''' </summary>
    Private Const REG_KEY As String = "SOFTWARE\CallaNia\UserInformation"
    Private Const ROOT_NODE As IxriRia.Registry.RootNode = IxriRia.Registry.RootNode.LocalMachine

    Friend Overrides Sub Initialize(ByRef oConfiguration As CallaNia.SecurityGUI.Configuration)
        FireSetBackButtonStatus(True, My.Resources.WizBackButton)
        m_config = oConfiguration
        ' Computed from the text the boxes hold right now; later selection changes raise
        ' TextChanged, which recomputes it through SetGUI.
        FireSetNextButtonStatus(Not (ComboBoxSN.Text = String.Empty OrElse ComboBoxCustomerCode.Text = String.Empty), My.Resources.WizFinishButton)
        MyBase.Initialize(oConfiguration)

        ' Keys are lower-cased, so duplicates are matched without regard to case while the first
        ' spelling seen is kept. Registry values go in first, so "ABC" from the registry and "abc"
        ' from a licence give one entry, "ABC".
        Dim customercodes As New Hashtable
        Dim serialNumbers As New Hashtable

        Dim regCustomerCode As String = CStr(GetRegValue(ROOT_NODE, REG_KEY, "CustomerCode", ""))
        Dim regSerialNumber As String = CStr(GetRegValue(ROOT_NODE, REG_KEY, "SerialNumber", ""))
        If Not regCustomerCode = String.Empty Then customercodes.Add(LCase(regCustomerCode), regCustomerCode)
        If Not regSerialNumber = String.Empty Then serialNumbers.Add(LCase(regSerialNumber), regSerialNumber)

        For Each oServer As Server In oConfiguration.Servers

            For Each oLicense As License In oServer.Licences
                If Not customercodes.ContainsKey(LCase(oLicense.CustomerCode)) Then
                    customercodes.Add(LCase(oLicense.CustomerCode), oLicense.CustomerCode)
                End If
                If Not serialNumbers.ContainsKey(LCase(oLicense.SerialNumber)) Then
                    serialNumbers.Add(LCase(oLicense.SerialNumber), oLicense.SerialNumber)
                End If
            Next
        Next

        ComboBoxSN.Items.Clear()
        ComboBoxCustomerCode.Items.Clear()

        ' Hashtable enumeration order is not insertion order, so the registry value is not
        ' guaranteed to land at index 0.
        For Each customerCode As String In customercodes.Values
            ComboBoxCustomerCode.Items.Add(customerCode)
        Next

        For Each serialNumber As String In serialNumbers.Values
            ComboBoxSN.Items.Add(serialNumber)
        Next

        ' Guarded because index 0 is invalid on an empty list.
        If ComboBoxCustomerCode.Items.Count > 0 Then ComboBoxCustomerCode.SelectedIndex = 0
        If ComboBoxSN.Items.Count > 0 Then ComboBoxSN.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Properties are copied into WebActivation before activation. If activation or AddLicense
    ''' throws, the error is shown and False keeps the wizard on this page; FireOnFinish runs only
    ''' after AddLicense succeeds.
    ''' </summary>
    Public Overrides Function CanPerformNextStep() As Boolean
        ' With either field empty, no activation is attempted. When both steps succeed, the
        ' function ends without a Return, so it yields VB's default False after FireOnFinish.
        If ComboBoxCustomerCode.Text = String.Empty OrElse _
                ComboBoxSN.Text = String.Empty Then
            Return False
        Else
            WebActivation.CustomerCode = ComboBoxCustomerCode.Text
            WebActivation.SerialNumber = ComboBoxSN.Text
            Try
                WebActivation.ActivateLicenses()
            Catch ex As Exception
                Utilities.ShowError(My.Resources.ErrorReturningLicense & ControlChars.NewLine & ControlChars.NewLine & ex.Message)
                Return False
            End Try
            Try
                ' LicenseFiles is read only after ActivateLicenses has returned without error.
                m_config.AddLicense(WebActivation.LicenseFiles)
            Catch ex As Exception
                Utilities.ShowError(ex.Message)
                Return False
            End Try
            FireOnFinish()
        End If
    End Function

    Friend Property WebActivation() As WebActivation

        Get
            Return m_WebActivation
        End Get

        Set(ByVal value As WebActivation)
            m_WebActivation = value

            Dim bFound As Boolean = False
            ' Matches without regard to case. If the activation's code is not listed, it is
            ' appended and selected, so the page always shows the activation's values.
            For i As Integer = 0 To ComboBoxCustomerCode.Items.Count - 1
                Dim customerCode As String = ComboBoxCustomerCode.Items(i).ToString
                If LCase(customerCode).Equals(LCase(m_WebActivation.CustomerCode)) Then
                    ComboBoxCustomerCode.SelectedIndex = i
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then
                ComboBoxCustomerCode.Items.Add(m_WebActivation.CustomerCode)
                ComboBoxCustomerCode.SelectedIndex = ComboBoxCustomerCode.Items.Count - 1
            End If

            bFound = False
            For i As Integer = 0 To ComboBoxSN.Items.Count - 1
                Dim SerialNumber As String = ComboBoxSN.Items(i).ToString
                If LCase(SerialNumber).Equals(LCase(m_WebActivation.SerialNumber)) Then
                    ComboBoxSN.SelectedIndex = i
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then
                ' Reads through the property getter, which returns the m_WebActivation just
                ' assigned.
                ComboBoxSN.Items.Add(WebActivation.SerialNumber)
                ComboBoxSN.SelectedIndex = ComboBoxSN.Items.Count - 1
            End If

            SetGUI()

        End Set
    End Property
    Dim m_WebActivation As WebActivation

    Friend Sub SetWebActivationData()
    End Sub

    ''' <summary>
    ''' Back is always enabled; Next carries the Finish label and is enabled only when both boxes
    ''' are non-empty.
    ''' </summary>
    Private Sub SetGUI()
        FireSetNextButtonStatus(Not (ComboBoxSN.Text = String.Empty OrElse ComboBoxCustomerCode.Text = String.Empty), My.Resources.WizFinishButton)
        FireSetBackButtonStatus(True)
    End Sub

    Private Sub ComboBoxCustomerCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCustomerCode.TextChanged
        SetGUI()
    End Sub

    Private Sub ComboBoxSN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSN.TextChanged
        SetGUI()
    End Sub
End Class
