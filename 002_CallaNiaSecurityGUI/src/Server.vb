' Presents one license-server configuration entry for editing in a property grid and writes each
' edit straight back. The constructor copies the supplied record's fields. Every setter changes
' its field and calls Save. Save sends the config manager a record rebuilt from current values,
' plus SpecificIpAddress, has it save, then copies those values into the held record. Address and
' Name setters first remove the held record, which still carries the previous values, before Save
' adds the new one. Timeout properties map text to per-product limits in minutes, and Licences is
' built lazily for Servers to fill.
Imports CallaNia.SecSystem.SecInterfaces
Imports System.ComponentModel
Imports CallaNia.SecurityGUI.PropertyGridSupport

<TypeDescriptionProvider(GetType(ServerDescriptionProvider)), _
TypeConverter(GetType(ServerPropertySorter))> _
Friend Class Server

    ''' <summary>
    ''' Copies the record's fields into the editable fields and keeps the record itself, so later
    ''' renames can remove the entry as it was last saved. SpecificIpAddress comes from the config
    ''' manager, not the record. Only Server and ServerLocalHost entries take Active from the
    ''' record's Inactive flag; a Local entry is always active.
    ''' </summary>
    Sub New(ByRef ServerConfigData As SServerConfigData, ByRef Configmanager As IDrarimexSecConfigMgr, ByVal ServerType As eServerType)

        _ServerConfigData = ServerConfigData
        _ConfigManager = Configmanager
        m_ServerType = ServerType
        m_Address = ServerConfigData.Address
        m_Name = ServerConfigData.Name
        m_Port = ServerConfigData.Port
        m_specificIpAddress = _ConfigManager.SpecificIpAddress
        If Me.ServerType = Server.eServerType.Server OrElse Me.ServerType = Server.eServerType.ServerLocalHost Then
            m_active = Not ServerConfigData.Inactive
        Else
            m_active = True
        End If

    End Sub

#Region "License Server Properties"
    ''' <summary>
    ''' Builds a new record from current property values rather than returning the held one, so it
    ''' reflects edits not yet saved; Inactive is the inverse of Active, e.g. Active False gives
    ''' Inactive True.
    ''' </summary>
    Friend ReadOnly Property oSServerConfigData() As SServerConfigData
        Get
            Dim sServerConfigData As New SServerConfigData
            sServerConfigData.Port = Port
            sServerConfigData.Name = Name
            sServerConfigData.Address = Address
            sServerConfigData.Inactive = Not Active
            Return sServerConfigData
        End Get
    End Property

    Private _ConfigManager As IDrarimexSecConfigMgr
    Private _ServerConfigData As SServerConfigData
    Private m_active As Boolean = False
    <Browsable(False)> _
    <Category("General")> _
    <[ReadOnly](False)> _
    Public Overridable Property Active() As Boolean
        Get
            Return m_active
        End Get
        Set(ByVal Value As Boolean)
            ' Save reads Active through oSServerConfigData, so the field must hold the new value
            ' before the call.
            m_active = Value
            Try
                Save()
            Catch ex As Exception
                Throw New Exception(My.Resources.Resources.ErrorSaving & " " & My.Resources.Resources.ServerInactiveStatus)
            End Try
            m_active = Value
        End Set
    End Property

    ''' <summary>
    ''' Both return False here and are Overridable, so derived server types can give a different
    ''' answer.
    ''' </summary>
    Public Overridable Function CanRename() As Boolean
        Return False
    End Function
    Public Overridable Function CanDelete() As Boolean
        Return False
    End Function

    Private m_Address As String
    <Browsable(False)> _
    <Category("General")> _
    <[ReadOnly](True)> _
    Public Overridable Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal Value As String)
            m_Address = Value
            Try
                ' The held record still has the values from the last save, so this removes the
                ' entry under its old address before Save adds it back under the new one.
                _ConfigManager.RemoveServerConfig(_ServerConfigData)
                Save()
            Catch ex As Exception
                Throw New Exception(My.Resources.Resources.ErrorSaving & " " & My.Resources.Resources.ServerAddress)
            End Try
        End Set
    End Property

    Private m_Port As Integer
    <Browsable(False)> _
    <Category("General")> _
    <[ReadOnly](True)> _
    Public Overridable Property Port() As Integer
        Get
            Return m_Port
        End Get
        Set(ByVal Value As Integer)
            ' The notice is shown before the value is stored and saved, so it appears even if
            ' saving then fails.
            Utilities.ShowInformation(My.Resources.Resources.YouMustRestartServerForPortChangeToTakeAffect)
            m_Port = Value

            Try
                Save()
            Catch ex As Exception
                Throw New Exception(My.Resources.Resources.ErrorSaving & " " & My.Resources.Resources.ServerPort)
            End Try
        End Set
    End Property

    Private m_specificIpAddress As String
    <Browsable(False)> _
    <Category("General")> _
    <[ReadOnly](True)> _
    Public Overridable Property SpecificIpAddress() As String
        Get
            Return m_specificIpAddress
        End Get
        Set(ByVal Value As String)
            ' The value lives on the config manager rather than in this server's record; Save
            ' copies it there along with the record.
            Utilities.ShowInformation(My.Resources.Resources.YouMustRestartServerForSpecificIPAddressChangeToTakeAffect)
            m_specificIpAddress = Value
            Try
                Save()
            Catch ex As Exception
                Throw New Exception(My.Resources.Resources.ErrorSaving & " " & My.Resources.Resources.ServerPort)
            End Try
        End Set
    End Property
    Private m_Name As String

    <Browsable(True)> _
    <Category("General")> _
    <[ReadOnly](True)> _
    Public Overridable Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
            Try
                ' As with Address, the old entry is removed using the held record before the
                ' renamed one is added.
                _ConfigManager.RemoveServerConfig(_ServerConfigData)

                Save()
            Catch ex As Exception
                Throw New Exception(My.Resources.Resources.ErrorSaving & " " & My.Resources.Resources.ServerName)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns the limit in minutes as text, or an empty string when the product has no limit, when
    ''' the stored limit is below 1, or when reading it throws. For example 30 gives "30", while the
    ''' -1 written by SetProductTimeout for a cleared value gives "".
    ''' </summary>
    Private Function GetProductTimeoutDisplay(ByVal productId As Integer) As String
        Dim mins As Integer
        Dim retval As String = ""

        If _ConfigManager.HasProductTimeoutLimit(productId) Then
            Try
                mins = _ConfigManager.GetProductTimeoutLimitInMinutes(productId)

                If mins >= 1 Then
                    retval = Convert.ToString(mins)
                End If
            Catch ex As Exception
            End Try
        End If

        Return retval
    End Function

    ''' <summary>
    ''' A non-empty value must parse as an integer; text like "abc" makes Convert.ToInt32 throw
    ''' before anything is stored, and the property setters wrap that as a save error. An empty or
    ''' Nothing value stores -1, which GetProductTimeoutDisplay shows as empty.
    ''' </summary>
    Private Sub SetProductTimeout(ByVal productId As Integer, ByVal value As String)
        If Not String.IsNullOrEmpty(value) Then
            _ConfigManager.AddProductTimeoutLimitInMinutes(productId, Convert.ToInt32(value))
        Else
            'value null implies timeouts are disabled
            _ConfigManager.AddProductTimeoutLimitInMinutes(productId, -1)
        End If
        ' Save ends in _ConfigManager.Save, so the timeout change is written together with the
        ' current record and SpecificIpAddress.
        Save()
    End Sub


    ''' <summary>
    ''' Product id handed to the manager's timeout methods for this property.
    ''' </summary>
    Private Const BRIVORIO_20XX_PRODUCTID As Integer = 1
    <Category("ProductTimeoutLimits")> _
    <Browsable(False)> _
    <[ReadOnly](False)> _
    Public Overridable Property Brivorio20xxTimeout() As String
        Get
            Return GetProductTimeoutDisplay(BRIVORIO_20XX_PRODUCTID)
        End Get
        Set(ByVal Value As String)
            Try
                SetProductTimeout(BRIVORIO_20XX_PRODUCTID, Value)
            Catch ex As Exception
                Throw New Exception(My.Resources.Resources.ErrorSaving & " " & My.Resources.Resources.property_brivorio20xxtimeout_displayname)
            End Try
        End Set
    End Property

    Private Const BRIVORIO_TNG_PRODUCTID As Integer = 55
    <Category("ProductTimeoutLimits")> _
    <Browsable(False)> _
    <[ReadOnly](False)> _
    Public Overridable Property BrivorioTngTimeout() As String
        Get
            Return GetProductTimeoutDisplay(BRIVORIO_TNG_PRODUCTID)
        End Get
        Set(ByVal Value As String)
            Try
                SetProductTimeout(BRIVORIO_TNG_PRODUCTID, Value)
            Catch ex As Exception
                Throw New Exception(My.Resources.Resources.ErrorSaving & " " & My.Resources.Resources.property_esprittngtimeout_displayname)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Copies the current property values into the held record so it matches what was just saved;
    ''' the Address and Name setters rely on this to remove the right entry next time.
    ''' </summary>
    Public Sub UpdateLocalConfig()

        Dim sData As SServerConfigData = oSServerConfigData
        _ServerConfigData.Address = sData.Address
        _ServerConfigData.Inactive = sData.Inactive
        _ServerConfigData.Name = sData.Name
        _ServerConfigData.Port = sData.Port

    End Sub

    ''' <summary>
    ''' Order matters: the rebuilt record and SpecificIpAddress go to the manager, the manager
    ''' saves, and only then is the held record updated, so a throwing step leaves the held record
    ''' at its previous values for the next removal.
    ''' </summary>
    Public Sub Save()
        _ConfigManager.AddServerConfig(oSServerConfigData)
        _ConfigManager.SpecificIpAddress = Me.SpecificIpAddress
        _ConfigManager.Save()

        UpdateLocalConfig()

    End Sub

    ''' <summary>
    ''' Local is the entry SetLocalLicenses builds for this machine, ServerLocalHost the configured
    ''' server named localhost, and Server every other configured server.
    ''' </summary>
    Public Enum eServerType
        Local = 0
        Server = 1
        ServerLocalHost = 2
    End Enum

    Private m_ServerType As eServerType
    <Browsable(False)> _
    <Category("General")> _
    <TypeConverter(GetType(eServerTypeEnumConverter))> _
  Public Overridable ReadOnly Property ServerType() As eServerType
        Get
            Return m_ServerType
        End Get
    End Property

    ''' <summary>
    ''' Created on first access, with its Parent pointing back to this server, so a Server whose
    ''' licenses are never requested holds none.
    ''' </summary>
    Friend ReadOnly Property Licences() As Licenses
        Get
            If m_Licences Is Nothing Then
                m_Licences = New Licenses
                m_Licences.Parent = Me
            End If
            Return m_Licences
        End Get
    End Property
    Private m_Licences As Licenses
#End Region

    ''' <summary>
    ''' Set by Servers to itself when it builds the entry.
    ''' </summary>
    Private m_Parent As Servers
    Friend Property Parent() As Servers
        Get
            Return m_Parent
        End Get
        Set(ByVal Value As Servers)
            m_Parent = Value
        End Set
    End Property

End Class
