' Holds the Server entries shown for a configuration and rebuilds them on Refresh. The list is
' cleared, a Local entry is filled from the local license query, then each configured server gets
' an entry and, if active, its licenses. Parent must be set first, since every step uses it for
' the config and license managers, IsServer, feedback messages and SetDefaultLicense.
' CancelRefresh sets a flag that the server loop checks. Failures are reported through Parent
' rather than thrown, so a failed query still leaves the entries built so far.
Imports CallaNia.SecSystem.SecInterfaces.SecInterfaces
Imports CallaNia.SecSystem.SecClasses
Imports CallaNia.SecSystem.SecInterfaces

Friend Class Servers
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Time of day at which Refresh started; GetStartTime subtracts it from the current time of
    ''' day.
    ''' </summary>
    Private m_StartTime As System.TimeSpan
    Private m_bw As System.ComponentModel.BackgroundWorker
    Private m_Parent As Configuration
    Friend Property Parent() As Configuration
        Get
            Return m_Parent
        End Get
        Set(ByVal Value As Configuration)
            m_Parent = Value
        End Set
    End Property

    ''' <summary>
    ''' Checked only between configured servers in SetServerLicenses, so the Local entry and the
    ''' server being queried always finish; Refresh resets it at start, so cancelling before Refresh
    ''' has no effect.
    ''' </summary>
    Private m_CancelRefresh As Boolean
    Public Sub CancelRefresh()
        m_CancelRefresh = True
    End Sub
    Public Sub Refresh()
        Me.Parent.PostFeedback(My.Resources.Resources.BeginRefresh)
        m_CancelRefresh = False
        m_StartTime = System.DateTime.Now().TimeOfDay

        ' Clearing first makes Refresh repeatable without duplicates; Local is added before the
        ' configured servers, so it sits at index 0.
        Clear()
        SetLocalLicenses()
        SetServerLicenses()
        Me.Parent.PostFeedback(My.Resources.Resources.RefreshComplete)
    End Sub
    Private Function GetStartTime() As System.TimeSpan

        Return (System.DateTime.Now().TimeOfDay.Subtract(m_StartTime))

    End Function

    ''' <summary>
    ''' Builds the Local entry, fills it with licenses from the license manager filtered by
    ''' Parent.IsServer, and passes the kept licenses to SetDefaultLicenses.
    ''' </summary>
    Private Sub SetLocalLicenses()
        Me.Parent.PostFeedback(My.Resources.Resources.InitializingLocalLicenses)
        Dim dpLicenses As List(Of License) = New List(Of License)
        Dim sLicenseData As IList
        Dim dpLocal As Server
        Dim oSecLicenseRequest As CDrarimexSecLicenseRequest
        Dim sLocalConfigData As New SServerConfigData
        sLocalConfigData.Port = 0
        sLocalConfigData.Name = My.Resources.Resources.Local
        sLocalConfigData.Address = ""
        ' The entry is added before any query, so the list has a Local entry even if reading
        ' licenses fails.
        dpLocal = New Server(sLocalConfigData, Me.Parent.oSecConfigMgr, Server.eServerType.Local)
        dpLocal.Parent = Me
        Me.Add(dpLocal)
        oSecLicenseRequest = New CDrarimexSecLicenseRequest
        With oSecLicenseRequest
            ' These are the same request values SetServerLicenses sends, apart from its address
            ' and port.
            .ProductType = -1
            .Address = ""
            .OemId = -1
        End With
        sLicenseData = Nothing

        Try
            Me.Parent.PostFeedback(My.Resources.Resources.AttemptingToGetLocalLicenses)

            sLicenseData = Me.Parent.oSecLicenseMgr.GetLicenseInfoCollection( _
                                                                                        oSecLicenseRequest)
        Catch ex As Exception
            Me.Parent.PostFeedback(My.Resources.Resources.ErrorGettingLocalLicenses)
            Me.Parent.PostException(ex)
            ' Returning here skips SetDefaultLicenses and the completion feedback; the Local entry
            ' stays, with no licenses.
            Exit Sub
        End Try
        If sLicenseData IsNot Nothing Then
            Dim oLic As IDrarimexSecLicenseInfo
            For Each oLic In sLicenseData

                Dim oLicense As License

                oLicense = New License(oLic)


                ' A client configuration keeps every license except the bundle pair tested here; a
                ' server configuration keeps only that pair. dpLicenses mirrors what the Local
                ' entry receives.
                If Not (Me.Parent.IsServer) Then

                    If Not (oLicense.OEMId = eOEMId.CallaNia And oLicense.ProductType = ProductId.eBundle) Then
                        dpLocal.Licences.Add(oLicense)
                        dpLicenses.Add(oLicense)
                    End If

                Else
                    If (oLicense.OEMId = eOEMId.CallaNia And oLicense.ProductType = ProductId.eBundle) Then
                        dpLocal.Licences.Add(oLicense)
                        dpLicenses.Add(oLicense)
                    End If
                End If
            Next
        End If

        ' Only local licenses reach SetDefaultLicenses; server licenses never set defaults.
        SetDefaultLicenses(dpLicenses)

        Me.Parent.PostFeedback(My.Resources.Resources.CompletedInitializingLocalLicenses)

    End Sub

    Private Sub SetServerLicenses()
        Me.Parent.PostFeedback(My.Resources.Resources.InitializingServerLicenses)
        Dim oSecRNLMLicRequestData As CDrarimexSecLicenseRequest
        ' One request object serves every server; its address and port are overwritten on each
        ' pass.
        oSecRNLMLicRequestData = New CDrarimexSecLicenseRequest

        Dim serverList As IList = Nothing
        ' A failure to read the server list is reported, and the refresh ends with only the Local
        ' entry.
        Try
            serverList = Me.Parent.oSecConfigMgr.GetServersConfig()
        Catch ex As Exception
            Me.Parent.PostException(ex)
        End Try

        If Not (serverList Is Nothing) Then
            For Each serverConfig As SServerConfigData In serverList
                ' Cancelling returns at once, skipping the completion feedback; servers already
                ' added stay in the list.
                If (m_CancelRefresh) Then Return

                Dim dpServer As Server
                ' The copy gives each Server its own record, which its UpdateLocalConfig later
                ' changes and its setters pass to RemoveServerConfig.
                Dim serverConfigCopy As New SServerConfigData
                Me.Parent.PostFeedback(My.Resources.Resources.InitializingServer & " " & serverConfig.Name)
                serverConfigCopy.Port = serverConfig.Port
                serverConfigCopy.Name = serverConfig.Name
                serverConfigCopy.Address = serverConfig.Address
                serverConfigCopy.Inactive = serverConfig.Inactive
                Dim bLocalHost As Boolean = False
                ' The name test ignores case, so "LocalHost" matches. The class depends on
                ' Parent.IsServer, but both get type ServerLocalHost, so the Server constructor
                ' reads Active from the record.
                If LCase(serverConfig.Name).Equals("localhost") Then
                    If Me.Parent.IsServer Then
                        dpServer = New ServerLocalHost(serverConfigCopy, Me.Parent.oSecConfigMgr, Server.eServerType.ServerLocalHost)
                        bLocalHost = True
                    Else
                        dpServer = New ServerLocalHostClient(serverConfigCopy, Me.Parent.oSecConfigMgr, Server.eServerType.ServerLocalHost)
                        bLocalHost = True
                    End If
                Else
                    dpServer = New ServerServer(serverConfigCopy, Me.Parent.oSecConfigMgr, Server.eServerType.Server)
                    bLocalHost = False
                End If


                dpServer.Parent = Me

                ' Added before the query, so inactive or unreachable servers still appear, with no
                ' licenses.
                Me.Add(dpServer)
                With oSecRNLMLicRequestData
                    .ProductType = -1
                    .Address = serverConfig.Address
                    .Port = serverConfig.Port
                    .OemId = -1
                End With
                If dpServer.Active = True Then
                    Dim oServerLicenseData As IList
                    Try
                        oServerLicenseData = Me.Parent.oSecLicenseMgr.GetLicenseInfoCollection(oSecRNLMLicRequestData)

                        If (Not oServerLicenseData Is Nothing) Then
                            For Each oLic As IDrarimexSecLicenseInfo In oServerLicenseData
                                Dim oLicense As License
                                ' Localhost licenses stay plain License objects; remote ones
                                ' become ServerLicense, whose DisplayName is read-only.
                                If bLocalHost Then
                                    oLicense = New License(oLic)
                                    dpServer.Licences.Add(oLicense)
                                Else
                                    oLicense = New ServerLicense(oLic)
                                    dpServer.Licences.Add(oLicense)
                                End If

                            Next
                        End If
                    Catch ex As Exception
                        ' A failing server is reported and the loop moves on to the next one.
                        Me.Parent.PostFeedback(My.Resources.Resources.Server & ": " & dpServer.Name & ex.Message)
                    End Try
                End If
            Next
        End If
        Me.Parent.PostFeedback(My.Resources.Resources.CompletedInitializingServers)
    End Sub
    ''' <summary>
    ''' Groups licenses by an "OEMId-ProductType" key and asks Parent to make a license the default
    ''' only when it is the sole one of its kind. For example, keys 3-7, 3-7, 3-9 leave 3-7 with no
    ''' default and send the 3-9 license, unless it is the bundle pair. Hashtable key order is not
    ''' defined, so neither is the order of SetDefaultLicense calls.
    ''' </summary>
    Private Sub SetDefaultLicenses(ByVal Licenses As List(Of License))

        Dim licenseTypes As Hashtable = New Hashtable
        Dim sKey As String
        For Each oLic As License In Licenses
            sKey = CStr(oLic.OEMId) + "-" + CStr(oLic.ProductType)

            If Not (licenseTypes.ContainsKey(sKey)) Then
                licenseTypes.Add(sKey, oLic)
            End If
        Next

        Dim sLicTyp As String
        Dim licCollection As List(Of License)
        For Each key As String In licenseTypes.Keys
            sLicTyp = key
            licCollection = New List(Of License)
            Dim sOrigLicTyp As String
            For Each oLic As License In Licenses
                sOrigLicTyp = CStr(oLic.OEMId) + "-" + CStr(oLic.ProductType)
                If sOrigLicTyp.Equals(sLicTyp) Then
                    licCollection.Add(oLic)
                End If
            Next
            If licCollection.Count = 1 Then
                'SS-18955, FV-646, 13 March 2009
                'The list shouldn't have bundle only, otherwise exception would occur.
                If licCollection(0).OEMId <> eOEMId.CallaNia OrElse licCollection(0).ProductType <> ProductId.eBundle Then
                    Parent.SetDefaultLicense(licCollection(0))
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Typed wrappers over CollectionBase.List; every write through List goes through OnValidate.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Server
        Get
            Return CType(Me.List.Item(index), Server)
        End Get
        Set(ByVal value As Server)
            Me.List.Item(index) = value
        End Set
    End Property

    Public Function Add(ByVal value As Server) As Integer
        Return (Me.List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As Server) As Integer
        Return (Me.List.IndexOf(value))
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Server)
        Me.List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As Server)
        Me.List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As Server) As Boolean
        Return (Me.List.Contains(value))
    End Function

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)
        ' IsAssignableFrom accepts subclasses such as ServerServer and ServerLocalHost; Nothing
        ' cannot be stored, since value.GetType() throws on it.
        If Not GetType(Server).IsAssignableFrom(value.GetType()) Then
            Throw New ArgumentException("value must be of type Server.", "value")

        End If
    End Sub

End Class
