Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Drarimex.Engine
Imports R = CallaNia.SecurityGUI.My.Resources.Resources

Namespace Licensing

    ''' <summary>
    ''' Starts the vendor web services stand-in on 127.0.0.1 at a free port and points the licence
    ''' manager's web client and connection-check settings at it.
    ''' </summary>
    Public NotInheritable Class VendorStandIn
        Implements IDisposable

        ''' <summary>
        ''' Kept so Dispose can end the process that the constructor starts.
        ''' </summary>
        Private ReadOnly m_Process As Process
        ''' <summary>
        ''' Chosen by the field initializer before the constructor body runs, so the process
        ''' argument, Url and the settings all use the same port number.
        ''' </summary>
        Public ReadOnly Port As Integer = FreePort()

        Public Sub New()
            ' The port is passed as the only command-line argument, and the executable is looked
            ' for in the test run's base directory.
            m_Process = Process.Start(New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VendorWebServices.exe"), Port.ToString()) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Polls at most 100 times with a 100 ms pause, giving the process about ten seconds to
            ' answer on the root path. If it never answers, the loop simply ends and the settings
            ' are still pointed at the port.
            For i As Integer = 1 To 100
                Try
                    ' Any download that returns ends the wait. A WebException means nothing
                    ' answers yet. Other exception types are not caught and fail the fixture.
                    Call New WebClient().DownloadString(Url(""))
                    Exit For
                Catch ex As WebException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            ' Done after the wait so the licence manager's web client and connection check are
            ' aimed at the started process.
            PointSettingsAt(Port)
        End Sub

        ''' <summary>
        ''' Binding to port 0 makes the system pick an unused loopback port. The listener is stopped
        ''' at once so the caller can bind that port.
        ''' </summary>
        Public Shared Function FreePort() As Integer
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
        End Function

        Public Function Url(ByVal sPath As String) As String
            Return "http://127.0.0.1:" & Port & "/" & sPath
        End Function

        ''' <summary>
        ''' Writes by key into the shared default settings object, so every later reader in the
        ''' process sees the new URLs. It is Shared so a test can aim the settings at a port where
        ''' nothing listens.
        ''' </summary>
        Public Shared Sub PointSettingsAt(ByVal iPort As Integer)
            Dim settings As Global.CallaNia.SecurityGUI.My.MySettings = Global.CallaNia.SecurityGUI.My.MySettings.Default
            settings("WebClientUrl") = "http://127.0.0.1:" & iPort & "/ew/webclient/v3/webclient.asp"
            settings("ConnectionCheckUrl") = "http://127.0.0.1:" & iPort & "/"
        End Sub

        ''' <summary>
        ''' Kills the process instead of asking it to close, then waits at most five seconds for it
        ''' to exit.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            m_Process.Kill()
            m_Process.WaitForExit(5000)
        End Sub
    End Class

    ''' <summary>
    ''' The collection name is the same as on the licence job classes, so xUnit runs these tests one
    ''' after another with them.
    ''' </summary>
    <Collection("Licence jobs")>
    Public Class ActivationTests
        Inherits KeptConfig
        Implements IClassFixture(Of VendorStandIn)

        ''' <summary>
        ''' The single VendorStandIn that xUnit creates for this class and disposes after all of the
        ''' class's tests.
        ''' </summary>
        Private ReadOnly m_StandIn As VendorStandIn

        ''' <summary>
        ''' xUnit builds a new test class instance for each test, so the settings are re-pointed
        ''' each time. This undoes tests that aim them at a dead port.
        ''' </summary>
        Public Sub New(ByVal standIn As VendorStandIn)
            m_StandIn = standIn
            VendorStandIn.PointSettingsAt(standIn.Port)
        End Sub

        ''' <summary>
        ''' The option is set before Initialize receives the configuration and user settings. Show
        ''' makes the form live so that clicks and page changes work.
        ''' </summary>
        Private Shared Function OpenWizard(ByVal WizOption As Wiz_ChooseOption.eWizOption, ByVal Settings As UserAppSettings) As AddWizard
            Dim wiz As New AddWizard
            wiz.SelectedWizOption = WizOption
            wiz.Initialize(ClientConfiguration(), Settings)
            wiz.Show()
            Return wiz
        End Function

        <Fact>
        Public Sub OnlineActivationIsRefusedWithTheCodesTextAndSavesTheEntries()
            ' Previously saved serial and customer code must appear as the combo texts on the
            ' entry page.
            Dim settings As New UserAppSettings With {.SerialNumber = "SN-SAVED", .CustomerCode = "CC-SAVED"}
            Using wiz As AddWizard = OpenWizard(Wiz_ChooseOption.eWizOption.ConnectToInternet, settings), answers As New Answers(DialogResult.OK)
                wiz.ButtonNext.PerformClick()
                Dim page As Wiz_EnterSNCustomerCode = Assert.IsType(Of Wiz_EnterSNCustomerCode)(wiz.Panel1.Controls(0))
                Assert.Equal({"SN-SAVED", "CC-SAVED"}, {page.ComboBoxSN.Text, page.ComboBoxCustomerCode.Text})
                ' A blank serial disables Next, and any non-empty text enables it again.
                page.ComboBoxSN.Text = ""
                Assert.False(wiz.ButtonNext.Enabled)
                page.ComboBoxSN.Text = "SN-4711"
                Assert.True(wiz.ButtonNext.Enabled)

                ' The service answers with a refusal. The message is the error header, a blank
                ' line, then the ERR_2 text. Carriage returns are removed so CRLF and LF line
                ' breaks compare equal.
                wiz.ButtonNext.PerformClick()
                Assert.Equal(R.ErrorReturningLicense & vbLf & vbLf & R.ERR_2, Assert.Single(answers.Texts).Replace(vbCr, ""))
                ' After the refusal the wizard keeps the same page instance.
                Assert.Same(page, wiz.Panel1.Controls(0))
                wiz.Close()
            End Using
            ' A fresh settings object reads what was stored: the edited serial was saved, and the
            ' customer code kept its old value.
            Dim saved As New UserAppSettings
            Assert.Equal({"SN-4711", "CC-SAVED"}, {saved.SerialNumber, saved.CustomerCode})
        End Sub

        <Fact>
        Public Sub ActivationInstructionsListThisMachinesLockingDevicesForPrintAndCopy()
            Using wiz As AddWizard = OpenWizard(Wiz_ChooseOption.eWizOption.ActivateInstructions, New UserAppSettings), answers As New Answers(DialogResult.Cancel)
                wiz.ButtonNext.PerformClick()
                Dim page As Wiz_ActivationInstructions = Assert.IsType(Of Wiz_ActivationInstructions)(wiz.Panel1.Controls(0))
                Assert.StartsWith(R.ActivationInstructions, page.TextBox1.Text)
                ' Every locking device must appear as its own line in the form "description -
                ' code".
                For Each device As LockDevice In LicensingEngine.GetLockDevices()
                    Assert.Contains(Utilities.GetLockTypeDescription(device.Type) & " - " & device.Code, page.TextBox1.Lines)
                Next
                ' Each line of the text is shown on one line of the box and ends inside it.
                For Each line As String In page.TextBox1.Lines.Where(Function(l) l <> "")
                    ' IndexOf finds the first occurrence, so a repeated line is checked only where
                    ' it first appears. The last character must end at least 20 pixels before the
                    ' right edge of the client area.
                    Dim first As Integer = page.TextBox1.Text.IndexOf(line), last As Integer = first + line.Length - 1
                    Assert.Equal(page.TextBox1.GetLineFromCharIndex(first), page.TextBox1.GetLineFromCharIndex(last))
                    Assert.InRange(page.TextBox1.GetPositionFromCharIndex(last).X, 0, page.TextBox1.ClientSize.Width - 20)
                Next

                ' ToolStripButton2 copies the full text. ToolStripButton1 leads to exactly one
                ' answered prompt, and Next then closes the wizard.
                page.ToolStripButton2.PerformClick()
                Assert.Equal(page.TextBox1.Text, Clipboard.GetText())
                page.ToolStripButton1.PerformClick()
                Assert.Single(answers.Texts)
                wiz.ButtonNext.PerformClick()
                Assert.False(wiz.Visible)
            End Using
        End Sub

        <Fact>
        Public Sub WithoutTheWebServiceTheConnectionErrorKeepsTheWizardOnItsFirstPage()
            ' A new free port with nothing listening makes the connection check fail.
            VendorStandIn.PointSettingsAt(VendorStandIn.FreePort())
            Using wiz As AddWizard = OpenWizard(Wiz_ChooseOption.eWizOption.None, New UserAppSettings), answers As New Answers(DialogResult.OK)
                ' Calls the option control's protected OnClick, selecting the internet option the
                ' way a user click would.
                Raise(CType(wiz.Panel1.Controls(0), Wiz_ChooseOption).SC_ConnectToInternet, "OnClick", EventArgs.Empty)
                wiz.ButtonNext.PerformClick()
                ' Exactly one message, the connection error, and the wizard stays on the option
                ' page.
                Assert.Equal(R.ConnectionError, Assert.Single(answers.Texts))
                Assert.IsType(Of Wiz_ChooseOption)(wiz.Panel1.Controls(0))
            End Using
        End Sub

        <Fact>
        Public Sub WebActivationChecksItsInputsBeforeSending()
            ' All fields start valid, so each pass blanks exactly one and the error raised belongs
            ' to that field.
            Dim web As New WebActivation(ClientConfiguration()) With {.LockCode = "L", .SerialNumber = "S", .CustomerCode = "C", .LockType = 4, .DeActivationCode = "D"}
            Dim expected As New Dictionary(Of String, String) From {
                {"LockCode", R.InvalidLockCode}, {"SerialNumber", R.InvalidSerialNumber},
                {"CustomerCode", R.InvalidCustomerCode}, {"DeActivationCode", R.InvalidDeactivationCode}}
            ' Each property is blanked by reflection and then restored, so a pass never leaves a
            ' blank field for the next one.
            For Each field As KeyValuePair(Of String, String) In expected
                Dim prop As PropertyInfo = GetType(WebActivation).GetProperty(field.Key)
                Dim before As Object = prop.GetValue(web)
                prop.SetValue(web, "")
                Assert.Equal(field.Value, Assert.ThrowsAny(Of Exception)(Sub() web.DeActivateLicense()).Message)
                prop.SetValue(web, before)
            Next
            ' A LockType of 0 is refused with the lock type message.
            web.LockType = 0
            Assert.Equal(R.InvalidLockType, Assert.ThrowsAny(Of Exception)(Sub() web.DeActivateLicense()).Message)

            ' With both serial and customer code blank, the serial error is the one raised.
            ' ActivateLicenses therefore checks the serial before the customer code.
            web.CustomerCode = ""
            Assert.Equal(R.InvalidCustomerCode, Assert.ThrowsAny(Of Exception)(Sub() web.ActivateLicenses()).Message)
            web.SerialNumber = ""
            Assert.Equal(R.InvalidSerialNumber, Assert.ThrowsAny(Of Exception)(Sub() web.ActivateLicenses()).Message)
        End Sub

        <Fact>
        Public Sub ErrorCodesAreLookedUpAsResourcesWithTheUnknownErrorTextAsFallBack()
            Dim web As New WebActivation(ClientConfiguration()) With {.LockCode = "L", .SerialNumber = "S", .CustomerCode = "C", .LockType = 4, .DeActivationCode = "D"}
            ' With all inputs valid, the service answers ERR_3. The message is that resource's
            ' text, while ErrorCode keeps the raw code name.
            Assert.Equal(R.ERR_3, Assert.ThrowsAny(Of Exception)(Sub() web.DeActivateLicense()).Message)
            Assert.Equal("ERR_3", web.ErrorCode)
            Assert.True(web.HasError)

            ' Writing a code that has no resource into the private field shows that ErrorMessage
            ' falls back to the unknown-error text.
            GetType(WebActivation).GetField("m_ErrorCode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(web, "ERR_77")
            Assert.Equal(R.UnknownErrorReturned, web.ErrorMessage)
        End Sub

        <Fact>
        Public Sub ReturnedFileNamesMustStayInsideTheTempFolder()
            ' IsInsideFolder is private and Shared, so it is reached by reflection. A file
            ' directly inside the folder passes. A ".." step out, the sibling folder "lm2" that
            ' shares the prefix, and the folder itself all fail.
            Dim inside As MethodInfo = GetType(WebActivation).GetMethod("IsInsideFolder", BindingFlags.NonPublic Or BindingFlags.Static)
            Dim baseDir As String = Path.Combine(Path.GetTempPath(), "lm")
            Assert.True(CBool(inside.Invoke(Nothing, {baseDir, Path.Combine(baseDir, "a.xml")})))
            Assert.False(CBool(inside.Invoke(Nothing, {baseDir, Path.Combine(baseDir, "..", "a.xml")})))
            Assert.False(CBool(inside.Invoke(Nothing, {baseDir, baseDir & "2" & Path.DirectorySeparatorChar & "a.xml"})))
            Assert.False(CBool(inside.Invoke(Nothing, {baseDir, baseDir})))
        End Sub

    End Class

End Namespace
