''' <summary>
''' Holds window layout, toolbar and output-pane flags, and two identification strings for the
''' license manager UI. Construction first applies hard-coded defaults through Reset and then
''' overlays stored values through Reload, so anything Reload does not supply keeps its default.
''' Reload hands the object to RegistrySettings to fill its public fields from a per-user key. It
''' then reads the customer code and serial number from a machine-wide key through cRegistry, which
''' also tries the Wow6432node form of that path. Each of those two values is replaced only when a
''' non-empty string comes back. Save writes the object through RegistrySettings to the same
''' per-user key it was loaded from.
''' </summary>
Friend Class UserAppSettings
    ' License Manager
    Public LicenseManagerTop As Integer
    Public LicenseManagerLeft As Integer
    Public LicenseManagerHeight As Integer
    Public LicenseManagerWidth As Integer
    Public LicenseManagerWindowState As Integer
    Public Toolbar As Boolean
    Public OutputWindow As Boolean
    Public OutputWindowHeight As Integer
    Public TreeWidth As Integer
    Public CustomerCode As String
    Public SerialNumber As String
    Public LogViewerTop As Integer
    Public LogViewerLeft As Integer
    Public LogViewerHeight As Integer
    Public LogViewerWidth As Integer

    Public Sub New()
        Me.Reset()
        Me.Reload()
    End Sub

    Public Sub Reset()
        LogViewerTop = 0
        LogViewerLeft = 0
        LogViewerHeight = 400
        LogViewerWidth = 600
        ' General
        CustomerCode = ""
        SerialNumber = ""
        ' License Manager
        LicenseManagerTop = 0
        LicenseManagerLeft = 0
        LicenseManagerHeight = 600
        LicenseManagerWidth = 775
        LicenseManagerWindowState = System.Windows.Forms.FormWindowState.Normal
        Toolbar = True
        OutputWindow = False
        OutputWindowHeight = 125
        TreeWidth = 250
    End Sub

    Public Sub Reload()
        Dim s As RegistrySettings = New RegistrySettings()
        Dim t As String
        Dim RegSettings As cRegistry
        s.Load(RegistrySettings.RootNode.CurrentUser, "Software\CallaNia\LicenseManager", Me)
        RegSettings = New cRegistry()
        t = CStr(RegSettings.GetRegValue(cRegistry.RootNode.LocalMachine, "SOFTWARE\CallaNia\UserInformation", "CustomerCode", ""))
        If t <> "" Then
            Me.CustomerCode = t
        End If
        t = CStr(RegSettings.GetRegValue(cRegistry.RootNode.LocalMachine, "SOFTWARE\CallaNia\UserInformation", "SerialNumber", ""))
        If t <> "" Then
            Me.SerialNumber = t
        End If
    End Sub

    Public Sub Save()
        Dim s As RegistrySettings = New RegistrySettings()
        s.Save(RegistrySettings.RootNode.CurrentUser, "Software\CallaNia\LicenseManager", Me)
    End Sub

End Class
