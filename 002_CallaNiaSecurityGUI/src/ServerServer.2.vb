' Specializes Server for an ordinary server entry that the user can fully manage. Renaming and
' deletion are always allowed. The overridden properties forward to the base while marking
' Address, Active, Port and Name as editable, browsable entries in the General category of the
' property grid.
Imports System.ComponentModel
Imports CallaNia.SecSystem.SecInterfaces

Class ServerServer
    Inherits Server

    Sub New(ByVal ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As Server.eServerType)
        MyBase.New(ServerConfigData, Configmanager, ServerType)
    End Sub

    Overrides Function CanRename() As Boolean
        Return True
    End Function

    Overrides Function CanDelete() As Boolean
        ' Unlike the local-host variants, no parent nodes are checked, so the answer never depends
        ' on the position in the tree.
        Return True
    End Function

    <CategoryAttribute("General"), [ReadOnly](False), BrowsableAttribute(True)> _
    Overrides Property Address() As String
        Get
            Return MyBase.Address
        End Get
        Set(ByVal value As String)
            MyBase.Address = value
        End Set
    End Property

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
    ''' <summary>
    ''' Name is editable here, which matches CanRename returning True.
    ''' </summary>
    <CategoryAttribute("General"), [ReadOnly](False), BrowsableAttribute(True)> _
    Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
End Class
