Imports System.IO

Friend NotInheritable Class AboutBox1

    Public Sub New(ByVal IsClient As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim strAppName As String = ""
        If IsClient Then
            strAppName = My.Resources.AppNameClient
        Else
            strAppName = My.Resources.AppNameServer
        End If
        Me.Text = strAppName
        Me.LabelProductName.Text = strAppName
        Me.LabelVersion.Text = GetFileVersion()
        Me.LabelCopyright.Text = My.Resources.Copyright & " - " & DateTime.Now.Year.ToString & " " & My.Resources.Copywrite2
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Resources.AboutWarning

    End Sub

    Private Function GetFileVersion() As String

        Dim strPath As String = CStr(IxriRia.Registry.GetRegValue(IxriRia.Registry.RootNode.LocalMachine, "SOFTWARE\CallaNia\LicenseManager\Common", "InstallPath", ""))
        Dim strFilePath As String = strPath & "\CallaNia.SecurityManager.exe"
        ' If the executable is not in the install folder, the version label is left empty instead
        ' of raising an error.
        If System.IO.File.Exists(strFilePath) Then
            Dim oFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(strFilePath)
            Return oFileVersionInfo.FileVersion
        End If
        Return ""

    End Function

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub
End Class
