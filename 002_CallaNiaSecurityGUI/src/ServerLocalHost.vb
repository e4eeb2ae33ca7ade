' Describes a local-host server entry whose data and behaviour all come from Server. Renaming is
' always refused, and deletion is refused when the node's grandparent is a server. Each property
' override only forwards to the base member, so no value is stored here. The System.ComponentModel
' attributes group the properties under General or ProductTimeoutLimits for a property grid. They
' show Name, Address and Active as read-only and leave SpecificIpAddress, Port and both timeouts
' editable.
Imports System.ComponentModel
Imports CallaNia.SecSystem.SecInterfaces
Imports CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr

Friend Class ServerLocalHost
    Inherits Server

    ''' <summary>
    ''' Ctor
    ''' </summary>
    ''' <param name="ServerConfigData"></param>
    Public Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub

    ''' <summary>
    ''' Returns False with no condition, so a rename is never offered for this node.
    ''' </summary>
    Public Overrides Function CanRename() As Boolean
        Return False
    End Function

    Public Overrides Function CanDelete() As Boolean
        ' This reads the grandparent, so Parent and Parent.Parent must both be set first; if
        ' either is Nothing, this throws NullReferenceException.
        If Me.Parent.Parent.IsServer Then
            Return False
        Else
            Return True
        End If

    End Function

    <Category("General"), [ReadOnly](False), Browsable(True)> Public Overrides Property SpecificIpAddress() As String
        Get
            Return MyBase.SpecificIpAddress
        End Get
        Set(ByVal value As String)
            MyBase.SpecificIpAddress = value
        End Set
    End Property

    ''' <summary>
    ''' ReadOnly(True) limits editing only in a property grid; code can still assign Name, and the
    ''' setter passes the value to the base.
    ''' </summary>
    <Category("General"), [ReadOnly](True), Browsable(True)> Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property

    <Category("General"), [ReadOnly](True), Browsable(True)> Public Overrides Property Address() As String
      Get
            Return MyBase.Address
      End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property

    <Category("General"), [ReadOnly](True), Browsable(True)> Public Overrides Property [Active]() As Boolean
        Get
            Return MyBase.Active
        End Get
        Set(ByVal value As Boolean)
            MyBase.Active = value
        End Set
    End Property

    <Category("General"), [ReadOnly](False), Browsable(True)> Public Overrides Property Port() As Integer
        Get
            Return MyBase.Port
        End Get
        Set(ByVal value As Integer)
            MyBase.Port = value
        End Set
    End Property

    ''' <summary>
    ''' The timeout is a String and is passed to the base as entered, with no parsing or range check
    ''' here.
    ''' </summary>
    <Category("ProductTimeoutLimits"), [ReadOnly](False), Browsable(True)> Public Overrides Property Brivorio20xxTimeout() As String
        Get
            Return MyBase.Brivorio20xxTimeout
        End Get
        Set(ByVal value As String)
            MyBase.Brivorio20xxTimeout = value
        End Set
    End Property

    <Category("ProductTimeoutLimits"), [ReadOnly](False), Browsable(True)> Public Overrides Property BrivorioTngTimeout() As String
        Get
            Return MyBase.BrivorioTngTimeout
        End Get
        Set(ByVal value As String)
            MyBase.BrivorioTngTimeout = value
        End Set
    End Property
End Class
