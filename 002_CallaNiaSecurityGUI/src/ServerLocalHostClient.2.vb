' Specializes Server for a local-host client entry using the same pattern: every property override
' forwards to the base and only re-declares its grid attributes. Name and Address are shown
' read-only, while Active and Port can be edited, unlike ServerLocalHost, where Active is locked.
Imports CallaNia.SecSystem.SecInterfaces
Imports System.ComponentModel

Class ServerLocalHostClient
    Inherits Server
    Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub
    Overrides Function CanRename() As Boolean
        Return False
    End Function
    Overrides Function CanDelete() As Boolean
        ' Same placement rule as ServerLocalHost: deletion is refused under a grandparent that
        ' reports IsServer, and a missing Parent or Parent.Parent fails here.
        If (Parent.Parent.IsServer()) Then Return False Else Return True
    End Function

    <CategoryAttribute("General"), BrowsableAttribute(True), [ReadOnly](True)> _
    Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property

    <CategoryAttribute("General"), [ReadOnly](True), BrowsableAttribute(True)> _
    Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property

    ''' <summary>
    ''' ReadOnly(False) lets the user switch this client on or off directly from the grid.
    ''' </summary>
    <CategoryAttribute("General"), [ReadOnly](False), BrowsableAttribute(True)> _
    Overrides Property Active() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)
            MyBase.Active = value
        End Set
    End Property
    <CategoryAttribute("General"), [ReadOnly](False), BrowsableAttribute(True)> _
    Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
        End Set
    End Property
End Class
