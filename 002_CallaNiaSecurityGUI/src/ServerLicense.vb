' License subclass used for licenses read from remote, non-localhost servers; it overrides
' DisplayName only to mark it read-only and browsable, keeping storage in the base.
Imports CallaNia.SecSystem.SecInterfaces
Imports CallaNia.SecurityGUI.PropertyGridSupport
Imports System.ComponentModel

Friend Class ServerLicense
    Inherits License

    Sub New(ByVal oDPLicense As IDrarimexSecLicenseInfo)
        MyBase.New(oDPLicense)
    End Sub
    Private m_name As String = ""

    <[ReadOnly](True)> _
    <Browsable(True)> _
    <Category("General")> _
  Public Overrides Property DisplayName() As String
        Get
            Return MyBase.DisplayName
        End Get
        Set(ByVal Value As String)
            MyBase.DisplayName = Value
        End Set
    End Property

End Class
