' Describes a local-host client entry built on Server, with the same rename and delete rules as
' ServerLocalHost. Each property override only forwards to the base member. The attributes show
' Name and Address as read-only in a property grid and leave Active and Port editable.
' SpecificIpAddress and the timeout properties are not overridden here, so they keep whatever
' attributes Server gives them.
Imports System.ComponentModel
Imports CallaNia.SecSystem.SecInterfaces
Imports CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr


Friend Class ServerLocalHostClient
    Inherits Server

    ''' <summary>
    ''' Ctor
    ''' </summary>
    ''' <param name="ServerConfigData"></param>
    Public Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub

    Public Overrides Function CanRename() As Boolean
        Return False
    End Function

    Public Overrides Function CanDelete() As Boolean
        ' This needs both Parent and Parent.Parent to be set. Deletion is allowed only when the
        ' grandparent is not a server.
        If Me.Parent.Parent.IsServer Then
            Return False
        Else
            Return True
        End If

    End Function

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

    ''' <summary>
    ''' Unlike ServerLocalHost, Active is editable in the grid for this class.
    ''' </summary>
    <Category("General"), [ReadOnly](False), Browsable(True)> Public Overrides Property [Active]() As Boolean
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

End Class  'ServerLocalHostClient
