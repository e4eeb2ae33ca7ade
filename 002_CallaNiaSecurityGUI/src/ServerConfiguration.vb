' Re-exposes the base Configuration's ServerPort as browsable in the General category so the
' property grid shows it; constructor and accessors pass straight through to the base.
Imports CallaNia.SecSystem.SecInterfaces
Imports System.ComponentModel

Friend Class ServerConfiguration
    Inherits Configuration

    Sub New(ByVal bServerConfig As Boolean, ByVal LCID As Integer, ByRef out_LicenseManager As IDrarimexSecLicenseMgr, ByRef out_ConfigMgr As IDrarimexSecConfigMgr)
        MyBase.New(bServerConfig, LCID, out_LicenseManager, out_ConfigMgr)
    End Sub

    <Browsable(True)> _
    <Category("General")> _
Public Overrides Property ServerPort() As Integer
        Get
            Return MyBase.ServerPort
        End Get

        Set(ByVal value As Integer)
            MyBase.ServerPort = value
        End Set
    End Property


End Class
