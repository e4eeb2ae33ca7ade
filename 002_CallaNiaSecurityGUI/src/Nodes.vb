' Defines three kinds of server node, all built from Server and handing their config data, config
' manager and server type straight to its constructor. Each property override only forwards to
' MyBase. The overrides exist to attach Category, Browsable and ReadOnly attributes, which a
' PropertyGrid reads to group the properties and decide which ones the user may edit. CanRename
' and CanDelete give each node kind its own answer, and for the two local-host kinds deletion
' depends on the node's grandparent.
Imports CallaNia.SecSystem.SecInterfaces
Imports System.ComponentModel
''' <summary>
''' A local-host node that cannot be renamed. In the grid its name, address and active flag are
''' read-only, while the specific IP, the port and two product timeouts stay editable.
''' </summary>
Friend Class ServerLocalHost
    Inherits Server
    Public Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub

    Public Overrides Function CanRename() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Deletion is blocked when the grandparent node reports IsServer and allowed otherwise. This
    ''' needs both Parent and Parent.Parent to be set when it is called.
    ''' </summary>
    Public Overrides Function CanDelete() As Boolean
        If Parent.Parent.IsServer Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' ReadOnly(False) keeps this editable in the property grid. The attribute only affects the
    ''' grid, so code can set any of these properties whatever the flag says.
    ''' </summary>
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property SpecificIpAddress() As String
        Get
            Return MyBase.SpecificIpAddress
        End Get
        Set(ByVal value As String)
            MyBase.SpecificIpAddress = value
        End Set
    End Property
    ''' <summary>
    ''' ReadOnly(True) locks the name in the grid, which matches CanRename returning False. The
    ''' setter still works when called from code.
    ''' </summary>
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](True)> _
    Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](True)> _
    Public Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](True)> _
    Public Overrides Property Active() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)
            MyBase.Active = value
        End Set
    End Property

    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
        End Set
    End Property

    ''' <summary>
    ''' The timeouts are kept as strings and passed to the base unchanged. No parsing or range check
    ''' happens here.
    ''' </summary>
    <Category("ProductTimeoutLimits"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Brivorio20xxTimeout() As String
        Get
            Return MyBase.Brivorio20xxTimeout
        End Get
        Set(ByVal value As String)
            MyBase.Brivorio20xxTimeout = value
        End Set
    End Property

    <Category("ProductTimeoutLimits"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property BrivorioTngTimeout() As String
        Get
            Return MyBase.BrivorioTngTimeout
        End Get
        Set(ByVal value As String)
            MyBase.BrivorioTngTimeout = value
        End Set
    End Property

End Class

''' <summary>
''' Like ServerLocalHost, except that Active is editable here. It has no SpecificIpAddress or
''' timeout overrides, so those keep whatever attributes Server gives them.
''' </summary>
Friend Class ServerLocalHostClient
    Inherits Server
    Public Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub
    Public Overrides Function CanRename() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Uses the same grandparent rule as ServerLocalHost: it cannot be deleted when Parent.Parent
    ''' reports IsServer.
    ''' </summary>
    Public Overrides Function CanDelete() As Boolean
        If Parent.Parent.IsServer Then
            Return False
        Else
            Return True
        End If

    End Function
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](True)> _
    Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](True)> _
    Public Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Active() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)
            MyBase.Active = value
        End Set
    End Property
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
        End Set
    End Property
End Class

''' <summary>
''' A server node that can always be renamed and deleted. All four of its overridden properties are
''' editable in the grid.
''' </summary>
Friend Class ServerServer
    Inherits Server
    Public Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub
    Public Overrides Function CanRename() As Boolean
        Return True
    End Function
    Public Overrides Function CanDelete() As Boolean
        Return True
    End Function

    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Active() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)
            MyBase.Active = value
        End Set
    End Property
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
        End Set
    End Property
    ''' <summary>
    ''' Name is editable here, which matches CanRename returning True for this kind.
    ''' </summary>
    <Category("General"), _
    Browsable(True), _
    [ReadOnly](False)> _
    Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
End Class
