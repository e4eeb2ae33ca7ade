' Defines three kinds of Server tree node that differ in what the property grid lets a user change
' and in whether the node may be renamed or deleted. Each property override forwards to the
' matching Server member. Its Category, Browsable and ReadOnly attributes decide where the
' property appears in the grid and whether the grid allows editing it. Some setters also hand the
' node's ServerSpecificConfig to Configmanager.Servers.ModifyServer right after the base value is
' set, so the change reaches the configuration manager at once.
Imports Infragistics.Win.UltraWinTree
Imports System.ComponentModel
''' <summary>
''' Local host server node. Only SpecificIpAddress, Port and the two timeout values are editable in
''' the grid; Name, Address and Active are shown read-only.
''' </summary>
Friend Class ServerLocalHost
    Inherits Server

    Public Overrides Function CanRename() As Boolean
        ' ### Rename is disallowed for a server
        Return False
    End Function

    Public Overrides Function CanDelete() As Boolean
        '' The Delete Of a Server is indirect. I have to delete the Company on which it resides
        If Parent.Parent.IsServer Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' All construction is done by Server; the config data, manager and ServerType are passed
    ''' through unchanged.
    ''' </summary>
    Public Sub New(ByVal ServerConfigData As CallaNia.SecSystem.SecInterfaces.SServerConfigData, ByRef Configmanager As CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr, ByVal ServerType As eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub

    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property SpecificIpAddress() As String
        Get
            Return MyBase.SpecificIpAddress
        End Get
        Set(ByVal value As String)
            MyBase.SpecificIpAddress = value
        End Set
    End Property
    ''' <summary>
    ''' ReadOnly(True) only stops editing in the property grid. The setter still assigns the value
    ''' when it is called from code.
    ''' </summary>
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True)> Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True)> Public Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True)> Public Overrides Property Active() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)

            MyBase.Active = value
        End Set
    End Property
    ''' <summary>
    ''' Editable in the grid, and the only General property in this class whose setter reports the
    ''' change to the configuration manager.
    ''' </summary>
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
            ' Runs after the base assignment so the config passed to ModifyServer already holds
            ' the new port.
            Configmanager.Servers.ModifyServer(ServerSpecificConfig)
        End Set
    End Property
    ''' <summary>
    ''' This setter only assigns the base value; it makes no ModifyServer call of its own.
    ''' </summary>
    <System.ComponentModel.Category("ProductTimeoutLimits"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Brivorio20xxTimeout() As String
        Get
            Return MyBase.Brivorio20xxTimeout
        End Get
        Set(ByVal value As String)
            MyBase.Brivorio20xxTimeout = value
        End Set
    End Property
    <System.ComponentModel.Category("ProductTimeoutLimits"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property BrivorioTngTimeout() As String
        Get
            Return MyBase.BrivorioTngTimeout
        End Get
        Set(ByVal value As String)
            MyBase.BrivorioTngTimeout = value
            ' Same order as Port: the base value is set first, then the config is handed to the
            ' configuration manager.
            Configmanager.Servers.ModifyServer(ServerSpecificConfig)
        End Set
    End Property
End Class
''' <summary>
''' Client local host node. It follows the same rename and delete rules as ServerLocalHost, but
''' Active is editable here and no SpecificIpAddress or timeout properties are overridden.
''' </summary>
Friend Class ServerLocalHostClient
    Inherits Server

    Public Overrides Function CanRename() As Boolean
        ' ### Rename is disallowed for a server
        Return False
    End Function

    Public Overrides Function CanDelete() As Boolean
        '' The Delete Of a Server is indirect. I have to delete the Company on which it resides
        If Parent.Parent.IsServer Then
            Return False
        End If
        Return True
    End Function

    Public Sub New(ByVal ServerConfigData As CallaNia.SecSystem.SecInterfaces.SServerConfigData, ByRef Configmanager As CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr, ByVal ServerType As eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True)> Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True)> Public Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike ServerLocalHost, this grid marks Active as editable for the client node.
    ''' </summary>
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Active() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)

            MyBase.Active = value
        End Set
    End Property
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
            ' Sends the updated ServerSpecificConfig once the base port has been set.
            Configmanager.Servers.ModifyServer(ServerSpecificConfig)
        End Set
    End Property
End Class
''' <summary>
''' Ordinary server node. Rename and delete are unconditionally permitted, and Name, Address, Active
''' and Port are all editable in the grid.
''' </summary>
Friend Class ServerServer
    Inherits Server

    Public Overrides Function CanRename() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' No tree-position check here, unlike the two local host kinds.
    ''' </summary>
    Public Overrides Function CanDelete() As Boolean
        Return True
    End Function
    Public Sub New(ByVal ServerConfigData As CallaNia.SecSystem.SecInterfaces.SServerConfigData, ByRef Configmanager As CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr, ByVal ServerType As eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Active() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)

            MyBase.Active = value
        End Set
    End Property
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
            ' The base port is assigned first so that ModifyServer receives the new value.
            Configmanager.Servers.ModifyServer(ServerSpecificConfig)
        End Set
    End Property


    ''' <summary>
    ''' Editable in the grid, which fits CanRename returning True; both local host kinds mark Name
    ''' read-only.
    ''' </summary>
    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False)> Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
End Class
