' Specializes Server for a local-host entry whose settings appear in a property grid. Each
' property override only forwards to the base implementation; it exists to attach its own
' Category, ReadOnly and Browsable attributes. Name, Address and Active show as read-only, while
' SpecificIpAddress and Port stay editable. Renaming is always refused, and deletion depends on
' where the node sits in the tree.
Imports System.ComponentModel
Imports CallaNia.SecSystem.SecInterfaces

Class ServerLocalHost
    Inherits Server
    ''' <summary>
    ''' Passes every argument unchanged to the Server constructor; the caller chooses the
    ''' ServerType.
    ''' </summary>
    Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub
    Overrides Function CanRename() As Boolean
        Return False
    End Function
    Overrides Function CanDelete() As Boolean
        ' Deletion is refused when the node two levels up reports IsServer and allowed otherwise,
        ' so Parent and Parent.Parent must both be set when this is called.
        If Parent.Parent.IsServer() Then Return False Else Return True
    End Function
    <CategoryAttribute("General"), [ReadOnly](False), BrowsableAttribute(True)> _
    Overrides Property SpecificIpAddress() As String
        Get
            Return MyBase.SpecificIpAddress
        End Get
        Set(ByVal value As String)
            MyBase.SpecificIpAddress = value
        End Set
    End Property
    <CategoryAttribute("General"), [ReadOnly](True), BrowsableAttribute(True)> _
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

    <CategoryAttribute("General"), [ReadOnly](True), BrowsableAttribute(True)> _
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
