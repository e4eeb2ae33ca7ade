' Describes a server entry whose rename and delete checks both return True, with no condition. Its
' four General properties, Address, Active, Port and Name, are all editable in a property grid.
' Each override only forwards to the matching Server member, so values are read and stored by the
' base class. SpecificIpAddress and the timeouts keep the attributes Server gives them.
Imports System.ComponentModel
Imports CallaNia.SecSystem.SecInterfaces
Imports CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr

''' <summary>
''' This class represents a server in the config tree
''' </summary>
''' <remarks></remarks>
Friend Class ServerServer

    Inherits Server

    ''' <summary>
    ''' Ctor
    ''' </summary>
    ''' <param name="ServerConfigData"></param>
    Public Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub

    Public Overrides Function CanRename() As Boolean
        Return True
    End Function

    Public Overrides Function CanDelete() As Boolean
        ' Unlike the local-host classes, this never reads Parent, so deletion does not need the
        ' node to be placed under a parent.
        Return True
    End Function

    <Category("General"), [ReadOnly](False), Browsable(True)> Public Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property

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

    ''' <summary>
    ''' Name is editable here, which matches CanRename returning True.
    ''' </summary>
    <Category("General"), [ReadOnly](False), Browsable(True)> Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
End Class 'ServerServer
