' Wraps the security SDK's system object for a settings GUI. The constructor initializes the
' system, returns its license and configuration managers through ByRef arguments, and loads the
' SDK's default license requests into a local table keyed by OEM id and product type. License
' actions (free, borrow, renew, return, add, delete) go through the license manager. Server,
' folder, port and log-level edits go through the configuration manager and are persisted with its
' Save. Progress text is raised through OnSetFeedback, and RefreshData tells listeners to reload;
' after Dispose the system and manager references are Nothing, so other members should not be
' used.
Imports System.IO

''' <summary>
''' The sorter and description provider decide how a PropertyGrid orders and describes the public
''' properties below, and the Browsable flags on each property mark which ones are meant for the
''' grid.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(PropertyGridSupport.ConfigurationPropertySorter)), _
System.ComponentModel.TypeDescriptionProvider(GetType(PropertyGridSupport.ConfigurationDescriptionProvider))> _
Friend Class Configuration
    Implements IDisposable

#Region " Class Level Variables"

    ''' <summary>
    ''' Set from the constructor's bServerConfig, which is also passed to Init; changing it later
    ''' through IsServer does not reinitialize the system.
    ''' </summary>
    Private m_IsServer As Boolean
    ''' <summary>
    ''' Working copy of the SDK's default license requests, keyed by "OemId-ProductType" text, so
    ''' OEM 5 with product 2 gives key "5-2" and each OEM/product pair holds at most one default.
    ''' </summary>
    Private m_DefaultLicenses As Hashtable

    ''' <summary>
    ''' The license manager, system and configuration manager below are obtained once in the
    ''' constructor and set to Nothing in Dispose.
    ''' </summary>
    Private m_LicenseManager As CallaNia.SecSystem.SecInterfaces.IDrarimexSecLicenseMgr = Nothing
    Private m_oSecSystem As CallaNia.SecSystem.SecInterfaces.IDrarimexSecSystem = Nothing
    Private m_oSecConfigMgr As CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr = Nothing

    ''' <summary>
    ''' Created on first use by the Servers property, which makes this object its parent.
    ''' </summary>
    Private m_Servers As Servers


#End Region


#Region " Events"

    ''' <summary>
    ''' Carries progress or error text for display; raised only through PostFeedback and
    ''' PostException.
    ''' </summary>
    Public Event OnSetFeedback(ByVal Sender As Object, ByVal e As SetFeedbackEventArgs)
    ''' <summary>
    ''' Raised by FireRefreshData after a server or license file is added, so listeners reload their
    ''' views.
    ''' </summary>
    Public Event RefreshData(ByVal Sender As Object, ByVal e As EventArgs)

#End Region

#Region " Constructor/Destructor"

    ''' <summary>
    ''' Init must run before either manager can be fetched. On failure both ByRef outputs are filled
    ''' again before the original exception is rethrown. PopulateDefaultLicenses is then skipped, so
    ''' the table is loaded only after a successful start.
    ''' </summary>
    Public Sub New(ByVal bServerConfig As Boolean, ByVal LCID As Integer, ByRef out_LicenseManager As CallaNia.SecSystem.SecInterfaces.IDrarimexSecLicenseMgr, ByRef out_ConfigMgr As CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr)

        Me.m_IsServer = bServerConfig

        ' The table is created before initialization so that PopulateDefaultLicenses can clear it.
        m_DefaultLicenses = New Hashtable

        Try

            Me.m_oSecSystem = New CallaNia.SecSystem.SecClasses.CDrarimexSecSystem

            Me.m_oSecSystem.Init(LCID, bServerConfig)

            Me.m_LicenseManager = Me.oSecSystem.GetLicenseManager()
            out_LicenseManager = Me.m_LicenseManager

            Me.m_oSecConfigMgr = Me.oSecSystem.GetConfigManager()
            out_ConfigMgr = Me.m_oSecConfigMgr

        Catch ex As Exception
            ' Fetches both managers again so the caller's ByRef outputs are set before the
            ' rethrow; an exception raised here propagates in place of the original one.
            out_LicenseManager = Me.oSecSystem.GetLicenseManager()
            out_ConfigMgr = Me.oSecSystem.GetConfigManager()

            Throw ex
        End Try

        PopulateDefaultLicenses()

    End Sub

    ''' <summary>
    ''' Rebuilds the table from the configuration manager's DefaultLicenseRequests list. When two
    ''' requests share a key, the first in list order wins: two requests for OEM 5 product 2 leave
    ''' only the first under "5-2".
    ''' </summary>
    Private Sub PopulateDefaultLicenses()


        DefaultLicenses.Clear()
        Dim Request As CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest

        Dim sKey As String


        Dim requests As IList = Me.oSecConfigMgr.DefaultLicenseRequests
        ' The typed loop variable casts each list item to the license request class, so an item of
        ' any other type raises an InvalidCastException.
        For Each Request In requests

            sKey = Request.OemId.ToString & "-" & Request.ProductType.ToString()

            If Not DefaultLicenses.ContainsKey(sKey) Then
                DefaultLicenses.Add(sKey, Request)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Public so other code can ask listeners to reload after changes made outside this class.
    ''' </summary>
    Public Sub FireRefreshData()
        RaiseEvent RefreshData(Me, New EventArgs())

    End Sub

#Region "IDisposable Pattern"

    ''' <summary>
    ''' Set at the end of Dispose; later calls then skip all cleanup.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not consulted, so the same cleanup runs on every first call.
        ' UnInit runs first; the current default table is then written back through
        ' SaveDefaultLicenses before the configuration manager reference is dropped.
        If Not Me.disposedValue Then
            If Not m_oSecSystem Is Nothing Then

                Me.oSecSystem.UnInit()

                m_oSecSystem = Nothing

            End If

            If Not Me.m_oSecConfigMgr Is Nothing Then

                ' Persists the in-memory defaults once more; errors from the final Save are shown
                ' by SaveDefaultLicenses instead of being thrown out of Dispose.
                SaveDefaultLicenses()
                m_oSecConfigMgr = Nothing
            End If

            If Not Me.m_LicenseManager Is Nothing Then
                m_LicenseManager = Nothing


            End If


        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Standard dispose pattern: tells the runtime that this object needs no finalization.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

#Region " Properties"

    ''' <summary>
    ''' Hidden from the property grid; the value only mirrors the constructor flag.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property IsServer() As Boolean
        Get
            Return m_IsServer
        End Get
        Set(ByVal value As Boolean)
            m_IsServer = value
        End Set
    End Property

#End Region

#Region " Private Methods"

    ''' <summary>
    ''' Raising an event with no handlers does nothing, so feedback is silently dropped when no
    ''' listener is attached.
    ''' </summary>
    Friend Sub PostFeedback(ByVal Message As String)
        RaiseEvent OnSetFeedback(Me, New SetFeedbackEventArgs(Message))

    End Sub

    Friend Sub PostException(ByVal ex As Exception)
        ' Prefixes the exception message with the localized ReturnedError text and a space.
        RaiseEvent OnSetFeedback(Me, New SetFeedbackEventArgs(My.Resources.ReturnedError & " " & ex.Message))
    End Sub

#End Region

#Region " Methods "

#Region "Management of Service Started by the GUI"

    ''' <summary>
    ''' Works in two stages, getting a controller and then starting, and each posts attempt, success
    ''' or failure feedback. A failure shows an error box and exits, so Start is tried only when a
    ''' controller was obtained. Nothing is rethrown, so callers cannot tell from the call itself
    ''' whether the service started.
    ''' </summary>
    Friend Sub StartService()
        Dim oServiceController As CallaNia.SecSystem.SecInterfaces.IDrarimexSecServiceController

        Try
            PostFeedback(My.Resources.AttemptingToGetServiceController)
            oServiceController = Me.oSecSystem.GetServiceController()
            PostFeedback(My.Resources.SuccessfullyCreatedServiceController)
        Catch ex As Exception

            PostFeedback(My.Resources.ErrorGettingServiceContoller)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorGettingServiceContoller & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try


        Try
            PostFeedback(My.Resources.AttemptingToStartService)
            oServiceController.Start()
            PostFeedback(My.Resources.SuccessfullyStartedService)
        Catch ex As Exception
            PostFeedback(My.Resources.ErrorStartingService)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorStartingService & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors StartService but calls Stop. Errors are likewise shown and swallowed.
    ''' </summary>
    Friend Sub StopService()
        Dim oServiceController As CallaNia.SecSystem.SecInterfaces.IDrarimexSecServiceController

        Try
            PostFeedback(My.Resources.AttemptingToGetServiceController)
            oServiceController = Me.oSecSystem.GetServiceController()
            PostFeedback(My.Resources.SuccessfullyCreatedServiceController)
        Catch ex As Exception

            PostFeedback(My.Resources.ErrorGettingServiceContoller)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorGettingServiceContoller & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try

        Try
            PostFeedback(My.Resources.AttemptingToStopService)
            oServiceController.Stop()
            PostFeedback(My.Resources.SuccessfullyStoppedService)
        Catch ex As Exception
            PostFeedback(My.Resources.ErrorStoppingService)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorStoppingService & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Copies serial number, lock code, lock type (as Integer) and customer code from the license
    ''' into a WebActivation helper bound to this configuration, then adds the caller's deactivation
    ''' code. Any failure is rethrown as a new Exception carrying the localized error text and the
    ''' inner message, so True only means nothing was thrown.
    ''' </summary>
    Public Function DeactivateLicense(ByVal LIC As License, ByVal DeactivationCode As String) As Boolean


        Dim WebActivation As New CallaNia.SecurityGUI.WebActivation(Me)


        With WebActivation

            .SerialNumber = LIC.SerialNumber
            .LockCode = LIC.LockCode
            .LockType = CInt(LIC.LockType)
            .CustomerCode = LIC.CustomerCode

            .DeActivationCode = DeactivationCode

        End With


        Try
            WebActivation.DeActivateLicense()

        Catch ex As Exception
            Throw New Exception(My.Resources.ErrorDeactivatingLicense & vbNewLine & vbNewLine & ex.Message)

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Requests a fresh service controller on each call; unlike StartService, any exception reaches
    ''' the caller.
    ''' </summary>
    Friend Function ServiceIsRunning() As Boolean
        Return Me.oSecSystem.GetServiceController.IsRunning

    End Function

    ''' <summary>
    ''' Matches on the OEM/product key alone, so it is True even when the stored default names a
    ''' different activation or server.
    ''' </summary>
    Friend Function DefaultLicenseExists_OEM_Product(ByVal Lic As License) As Boolean
        If Lic Is Nothing Then Return False
        Dim activationKey As String

        activationKey = Lic.OEMId.ToString & "-" & Lic.ProductType.ToString

        If DefaultLicenses.ContainsKey(activationKey) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Stricter check: the key must exist, the stored request must carry the same activation id,
    ''' and it must point at the license's own server, which is Lic.Parent.Parent.
    ''' </summary>
    Friend Function DefaultLicenseExists_OEM_Product_Activation(ByVal Lic As License) As Boolean
        If Lic Is Nothing Then Return False
        Dim activationKey As String

        activationKey = Lic.OEMId.ToString & "-" & Lic.ProductType.ToString

        If DefaultLicenses.ContainsKey(activationKey) Then
            Dim LRQ As CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest = DefaultLicenses(activationKey)

            If LRQ.ActivationId.Equals(Lic.ActivationId) Then
                Dim aServer As Server = Lic.Parent.Parent

                ' An entry without an address matches a license on the Local server; otherwise the
                ' addresses must match ignoring case, so a stored "HostA" matches a server address
                ' "hosta". Both sides of And are always evaluated.
                If (LRQ.Address = "" And aServer.ServerType = Server.eServerType.Local) Or (String.Compare(LRQ.Address, aServer.Address, True) = 0) Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Removes whatever default holds the license's OEM/product pair, even one naming another
    ''' activation, and saves at once; nothing is saved when no entry exists.
    ''' </summary>
    Friend Sub RemoveDefaultLicense(ByVal Lic As License)

        If Lic Is Nothing Then Exit Sub

        Dim activationKey As String

        activationKey = Lic.OEMId.ToString & "-" & Lic.ProductType.ToString

        If DefaultLicenses.ContainsKey(activationKey) Then

            DefaultLicenses.Remove(activationKey)

            SaveDefaultLicenses()

        End If


    End Sub

    ''' <summary>
    ''' Builds the SDK request from the license and asks the license manager to free it. Failures
    ''' are posted, shown and swallowed.
    ''' </summary>
    Friend Sub FreeLicense(ByVal lic As License)
        If lic Is Nothing Then Exit Sub

        Dim licReq As CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest

        licReq = lic.GetLicenseRequestInfo()


        Try
            PostFeedback(My.Resources.AttemptingToFreeLicense & " " & lic.DisplayName)
            Me.oSecLicenseMgr.FreeLicense(licReq)

            PostFeedback(My.Resources.SuccessfullyFreedLicense & " " & lic.DisplayName)

        Catch ex As Exception
            PostFeedback(My.Resources.ErrorFreeingLicense & " " & lic.DisplayName)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorFreeingLicense & " " & lic.DisplayName & vbNewLine & vbNewLine & ex.Message)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as FreeLicense, using BorrowInLicense.
    ''' </summary>
    Friend Sub BorrowLicense(ByVal lic As License)
        If lic Is Nothing Then Exit Sub

        Dim licReq As CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest

        licReq = lic.GetLicenseRequestInfo()

        Try
            PostFeedback(My.Resources.AttemptingToBorrowLicense & " " & lic.DisplayName)
            Me.oSecLicenseMgr.BorrowInLicense(licReq)
            PostFeedback(My.Resources.SuccessfullyBorrowedLicense & " " & lic.DisplayName)

        Catch ex As Exception
            PostFeedback(My.Resources.ErrorBorrowingLicense & " " & lic.DisplayName)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorBorrowingLicense & " " & lic.DisplayName & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as FreeLicense, using RenewLicenseLease to extend a borrowed license.
    ''' </summary>
    Friend Sub RenewBorrowedLicense(ByVal lic As License)
        If lic Is Nothing Then Exit Sub


        Dim licReq As CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest

        licReq = lic.GetLicenseRequestInfo()
        Try
            PostFeedback(My.Resources.AttemptingToRenewLicense & " " & lic.DisplayName)
            Me.oSecLicenseMgr.RenewLicenseLease(licReq)
            PostFeedback(My.Resources.SuccessfullyRenewedLicense & " " & lic.DisplayName)

        Catch ex As Exception
            PostFeedback(My.Resources.ErrorRenewedLicense & " " & lic.DisplayName)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorRenewedLicense & " " & lic.DisplayName & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as FreeLicense, but ReturnLicense also receives the license's file path.
    ''' </summary>
    Friend Sub ReturnBorrowedLicense(ByVal lic As License)
        If lic Is Nothing Then Exit Sub

        Dim licReq As CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest

        licReq = lic.GetLicenseRequestInfo()
        Try
            PostFeedback(My.Resources.AttemptingToReturnLicense & " " & lic.DisplayName)
            Me.oSecLicenseMgr.ReturnLicense(licReq, lic.FilePath)
            PostFeedback(My.Resources.SuccessfullyReturnedLicense & " " & lic.DisplayName)

        Catch ex As Exception
            PostFeedback(My.Resources.ErrorReturningLicense & " " & lic.DisplayName)
            PostException(ex)
            Utilities.ShowError(My.Resources.ErrorReturningLicense & " " & lic.DisplayName & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Replaces any default for the license's OEM/product pair. RemoveDefaultLicense runs first, so
    ''' the later Add cannot hit a duplicate key; when an old entry existed, the SDK is saved twice.
    ''' </summary>
    Friend Sub SetDefaultLicense(ByVal Lic As License)
        If Lic Is Nothing Then Exit Sub

        Dim activationKey As String

        activationKey = Lic.OEMId.ToString & "-" & Lic.ProductType.ToString


        RemoveDefaultLicense(Lic)

        Dim request As New CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest
        ' Server and ServerLocalHost licenses store their server's port and address; every other
        ' server type stores port 0 and no address, which
        ' DefaultLicenseExists_OEM_Product_Activation matches against the Local server.
        Select Case Lic.Parent.Parent.ServerType
            Case Server.eServerType.Server, Server.eServerType.ServerLocalHost

                With request
                    .OemId = Lic.OEMId
                    .ProductType = Lic.ProductType
                    .ActivationId = Lic.ActivationId
                    .Port = Lic.Parent.Parent.Port
                    .Address = Lic.Parent.Parent.Address
                End With
            Case Else
                With request
                    .OemId = Lic.OEMId
                    .ProductType = Lic.ProductType
                    .ActivationId = Lic.ActivationId
                    .Port = 0
                    .Address = ""
                End With
        End Select

        DefaultLicenses.Add(activationKey, request)

        SaveDefaultLicenses()

    End Sub

    ''' <summary>
    ''' Empties the SDK's list object in place, refills it from the table's values, assigns it back
    ''' and saves. Hashtable order is unspecified, so the saved order may differ from the loaded
    ''' one. Only the assignment and Save are guarded, and their errors are shown, not thrown.
    ''' </summary>
    Friend Sub SaveDefaultLicenses()

        Dim licenses As IList = Me.oSecConfigMgr.DefaultLicenseRequests
        'clear the default licenses in the system
        licenses.Clear()

        'add the defined licenses stored in the application

        For Each request As CallaNia.SecSystem.SecClasses.CDrarimexSecLicenseRequest In DefaultLicenses.Values
            licenses.Add(request)

        Next

        Try
            'save the list of licenses in the SDK default licenses
            Me.oSecConfigMgr.DefaultLicenseRequests = licenses
            Me.oSecConfigMgr.Save()
        Catch ex As Exception
            Utilities.ShowError(My.Resources.ErrorSavingDefaultLicenses & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the live table; callers' edits reach the SDK only when SaveDefaultLicenses runs.
    ''' </summary>
    Friend ReadOnly Property DefaultLicenses() As Hashtable
        Get
            Return Me.m_DefaultLicenses
        End Get
    End Property

    ''' <summary>
    ''' Refuses to delete the Local server. Any answer other than No proceeds: the stored server
    ''' config is removed and saved, then the server leaves the m_Servers collection. Errors are
    ''' shown and give False.
    ''' </summary>
    Function DeleteServer(ByVal objServer As Server) As Boolean


        If objServer.ServerType = Server.eServerType.Local Then
            Return False
        End If

        Try

            Dim res As DialogResult = Utilities.ShowYesNoQuestion(My.Resources.DeleteServer & " " & objServer.Name & ", " & My.Resources.AreYouSure)


            If res = DialogResult.No Then Return False

            Dim config As New CallaNia.SecSystem.SecInterfaces.SServerConfigData

            ' The freshly created value is replaced by the server's own stored config, so
            ' RemoveServerConfig gets the existing entry.
            config = objServer.oSServerConfigData

            Me.oSecConfigMgr.RemoveServerConfig(config)
            Me.oSecConfigMgr.Save()
            m_Servers.Remove(objServer)


            Return True
        Catch ex As Exception
            Utilities.ShowError(My.Resources.ErrorRemovingServer & vbNewLine & vbNewLine & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Asks for confirmation, then deletes through the license manager using the license's request
    ''' and file path. After that it drops any default for the same OEM/product pair, even one
    ''' naming another activation, and saves. Errors are shown and give False.
    ''' </summary>
    Function DeleteLicense(ByVal objLicense As License) As Boolean
        If objLicense Is Nothing Then Return False

        Try

            Dim res As DialogResult = Utilities.ShowYesNoQuestion(My.Resources.Deletelicense & " " & objLicense.DisplayName & ", " & My.Resources.AreYouSure)

            If res = DialogResult.No Then Return False

            ' A locked license file blocks deletion unless its server is ServerLocalHost, so a
            ' locked file on a Server type returns False after an information box.
            If objLicense.LicenseFileLocked = True AndAlso objLicense.Parent.Parent.ServerType <> Server.eServerType.ServerLocalHost Then
                Utilities.ShowInformation(My.Resources.LicenseIsInUseAndCannotBeDeleted & vbNewLine & vbNewLine & _
                                          My.Resources.ServerMustBeStoppedToDeleteLicenses)
                Return False

            End If

            Dim config As New CallaNia.SecSystem.SecInterfaces.SLicenseConfigData


            config.ActivationId = objLicense.ActivationId
            config.Name = objLicense.DisplayName

            Dim activationKey As String = objLicense.OEMId.ToString & "-" & objLicense.ProductType.ToString

            Me.oSecLicenseMgr.DeleteLicense(objLicense.GetLicenseRequestInfo(), objLicense.FilePath)

            If DefaultLicenses.ContainsKey(activationKey) Then
                DefaultLicenses.Remove(activationKey)
                SaveDefaultLicenses()
            End If


            Return True
        Catch ex As Exception
            Utilities.ShowError(My.Resources.ErrorRemovingLicense & vbNewLine & vbNewLine & ex.Message)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Returns True only when both AddServerConfig and Save succeed. The server is not added to
    ''' m_Servers here; listeners pick it up through RefreshData.
    ''' </summary>
    Function AddServer(ByVal Port As Integer, ByVal Address As String, ByVal Name As String) As Boolean
        Dim ServerAdded As Boolean = False

        Try

            PostFeedback(My.Resources.AttemptingToAddServer & " " & Address)
            Dim config As New CallaNia.SecSystem.SecInterfaces.SServerConfigData

            With config
                .Address = Address
                .Port = Port
                .Name = Name

            End With

            Me.oSecConfigMgr.AddServerConfig(config)
            Me.oSecConfigMgr.Save()

            ServerAdded = True

            PostFeedback(My.Resources.SuccessfullyAddedServer & " " & Address)
            FireRefreshData()

        Catch ex As Exception

            PostFeedback(My.Resources.ErrorAddingServer & " " & Address)
            PostFeedback(My.Resources.ReturnedError & ": " & ex.Message)
            Utilities.ShowError(My.Resources.ErrorAddingServer & vbNewLine & vbNewLine & ex.Message)


        End Try

        Return ServerAdded
    End Function

    ''' <summary>
    ''' A Nothing argument opens the file dialog instead, and cancelling it gives an empty
    ''' collection and False. Each file is tried on its own, so one failure does not stop the rest.
    ''' If any file was added, the defaults are re-read from the SDK and RefreshData is raised.
    ''' </summary>
    Function AddLicense(ByVal Files As Specialized.StringCollection) As Boolean
        If Files Is Nothing Then Files = GetLicenseFiles()

        Dim LicAdded As Boolean = False

        For Each sFile As String In Files
            Try

                PostFeedback(My.Resources.AttemptingToAddLicenseFile & " " & sFile)
                Me.oSecLicenseMgr.AddLicense(sFile)
                LicAdded = True

                PostFeedback(My.Resources.SuccessfullyAddedLicenseFile & " " & sFile)
            Catch ex As Exception

                PostFeedback(My.Resources.ErrorAddingLicenseFile & " " & sFile)
                PostFeedback(My.Resources.ReturnedError & ": " & ex.Message)
                Utilities.ShowError(My.Resources.ErrorAddingLicenseFile & vbNewLine & vbNewLine & sFile & vbNewLine & vbNewLine & ex.Message)

            End Try
        Next

        If LicAdded Then
            PopulateDefaultLicenses()
            FireRefreshData()
        End If

        Return LicAdded


    End Function

    ''' <summary>
    ''' Multi-select dialog limited to .dptlic files that must exist. Cancelling returns an empty
    ''' collection, never Nothing, and the dialog is disposed in both cases.
    ''' </summary>
    Friend Function GetLicenseFiles() As Specialized.StringCollection
        Dim FilesToAdd As New Specialized.StringCollection

        Dim FileSelectionDialog As New OpenFileDialog

        With FileSelectionDialog
            .DefaultExt = ".dptlic"
            .CheckFileExists = True
            .Filter = My.Resources.OpenLicenseFilter & " (*.dptlic)|*.dptlic"
            .Multiselect = True
        End With
        Dim res As DialogResult = FileSelectionDialog.ShowDialog()
        If res = DialogResult.OK Then
            For Each sFile As String In FileSelectionDialog.FileNames
                FilesToAdd.Add(sFile)
            Next sFile

        End If

        FileSelectionDialog.Dispose()
        FileSelectionDialog = Nothing

        Return FilesToAdd

    End Function

#End Region

#Region "Configuration Properties"


    ''' <summary>
    ''' The three accessors below return Nothing after Dispose.
    ''' </summary>
    Friend ReadOnly Property oSecLicenseMgr() As CallaNia.SecSystem.SecInterfaces.IDrarimexSecLicenseMgr
        Get
            Return Me.m_LicenseManager
        End Get
    End Property

    Friend ReadOnly Property oSecSystem() As CallaNia.SecSystem.SecInterfaces.IDrarimexSecSystem
        Get
            Return Me.m_oSecSystem
        End Get

    End Property

    Friend ReadOnly Property oSecConfigMgr() As CallaNia.SecSystem.SecInterfaces.IDrarimexSecConfigMgr
        Get
            Return Me.m_oSecConfigMgr
        End Get
    End Property


    ''' <summary>
    ''' Creates the collection lazily with this object as parent; DeleteServer uses the field
    ''' directly, not this property.
    ''' </summary>
    Friend ReadOnly Property Servers() As Servers

        Get
            If m_Servers Is Nothing Then
                m_Servers = New Servers
                m_Servers.Parent = Me

            End If

            Return m_Servers
        End Get
    End Property


#Region "Bound"


    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.Category("General"), _
    System.ComponentModel.Editor(GetType(PropertyGridSupport.FolderBrowser), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property LogFolder() As String
        Get
            ' Read errors are ignored and leave the folder empty.
            Dim sFolder As String = ""

            Try
                sFolder = Me.oSecConfigMgr.LogDirPath

            Catch ex As Exception

            End Try

            ' An empty folder falls back to the TEMP environment variable, which is written back
            ' and saved, so reading this property can persist a value.
            If sFolder = "" Then
                sFolder = System.Environment.GetEnvironmentVariable("TEMP")
                Try
                    Me.oSecConfigMgr.LogDirPath = sFolder
                Catch ex As Exception

                End Try

                Save()
            End If

            Return sFolder

        End Get
        Set(ByVal Value As String)
            ' A missing directory throws DirectoryNotFoundException and leaves the setting
            ' unchanged; save errors are shown by Save instead of thrown.
            If Not System.IO.Directory.Exists(Value) Then
                Throw New IO.DirectoryNotFoundException
            Else
                Me.oSecConfigMgr.LogDirPath = Value
                Save()
            End If
        End Set
    End Property


    <System.ComponentModel.Category("General"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Editor(GetType(PropertyGridSupport.FolderBrowser), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property LicenseFolder() As String
        Get
            ' Unlike LogFolder there is no fallback: a read error or an unset path returns an
            ' empty string.
            Dim sFolder As String = ""

            Try
                sFolder = Me.oSecConfigMgr.LicenseDirPath
            Catch ex As Exception

            End Try


            Return sFolder
        End Get
        Set(ByVal Value As String)
            If Not System.IO.Directory.Exists(Value) Then
                Throw New IO.DirectoryNotFoundException
            Else
                Me.oSecConfigMgr.LicenseDirPath = Value
                Save()
            End If
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(PropertyGridSupport.EDrarimexLogLevelEnumConverter)), _
    System.ComponentModel.Category("General"), _
    System.ComponentModel.Browsable(True)> _
     Public Property LogLevel() As CallaNia.SecSystem.SecInterfaces.EDrarimexLogLevel

        Get
            ' No error handling here, so configuration manager exceptions reach the caller; each
            ' set is saved at once.
            Return Me.oSecConfigMgr.LogLevel
        End Get
        Set(ByVal Value As CallaNia.SecSystem.SecInterfaces.EDrarimexLogLevel)
            Me.oSecConfigMgr.LogLevel = Value
            Save()
        End Set
    End Property


#End Region

#Region "Unbound"

    <System.ComponentModel.Category("General"), System.ComponentModel.Browsable(False)> _
    Public Overridable Property ServerPort() As Integer
        'Hides from property grid - can only change port when stopping/starting service....For now
        Get
            ' Hidden from the property grid by its Browsable flag.
            Return Me.oSecConfigMgr.ServerPort

        End Get
        Set(ByVal Value As Integer)

            ' While the service runs, the user is told and the port stays unchanged; otherwise the
            ' new port is saved at once.
            If m_oSecSystem.GetServiceController.IsRunning Then
                Utilities.ShowInformation(My.Resources.ServiceRunningChangePort)
                Exit Property
            End If

            Me.oSecConfigMgr.ServerPort = Value
            Save()

        End Set
    End Property

    <System.ComponentModel.Category("Environment"), _
    System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property MachineName() As String
        Get
            ' The three Environment properties below only report the current process environment
            ' and are never stored in the configuration.
            Return System.Environment.MachineName
        End Get

    End Property

    <System.ComponentModel.Category("Environment"), _
    System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property UserDomainName() As String
        Get
            Return System.Environment.UserDomainName
        End Get

    End Property


    <System.ComponentModel.Category("Environment"), _
    System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property UserName() As String
        Get
            Return System.Environment.UserName
        End Get

    End Property



#End Region

    ''' <summary>
    ''' Shows save errors instead of throwing, so setters that call it return normally even when
    ''' persisting fails.
    ''' </summary>
    Friend Sub Save()
        Try
            Me.oSecConfigMgr.Save()
        Catch ex As Exception
            Utilities.ShowError(My.Resources.ErrorSavingConfiguration & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

#End Region

End Class
