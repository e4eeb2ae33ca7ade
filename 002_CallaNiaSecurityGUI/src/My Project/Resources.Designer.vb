Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource module, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this module.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CallaNia.SecurityGUI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource module.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Warning: this program is protected by copyright law and international treaties. Unauthorized reprodu....
        '''</summary>
        Friend ReadOnly Property AboutWarning() As String
            Get
                Return ResourceManager.GetString("AboutWarning", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to To activate a license, send the serial number, your customer code and one of the locking devices bel....
        '''</summary>
        Friend ReadOnly Property ActivationInstructions() As String
            Get
                Return ResourceManager.GetString("ActivationInstructions", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License Manager.
        '''</summary>
        Friend ReadOnly Property AppNameClient() As String
            Get
                Return ResourceManager.GetString("AppNameClient", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License Server Manager.
        '''</summary>
        Friend ReadOnly Property AppNameServer() As String
            Get
                Return ResourceManager.GetString("AppNameServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to are you sure?.
        '''</summary>
        Friend ReadOnly Property AreYouSure() As String
            Get
                Return ResourceManager.GetString("AreYouSure", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Adding license file.
        '''</summary>
        Friend ReadOnly Property AttemptingToAddLicenseFile() As String
            Get
                Return ResourceManager.GetString("AttemptingToAddLicenseFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Adding server.
        '''</summary>
        Friend ReadOnly Property AttemptingToAddServer() As String
            Get
                Return ResourceManager.GetString("AttemptingToAddServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Borrowing license.
        '''</summary>
        Friend ReadOnly Property AttemptingToBorrowLicense() As String
            Get
                Return ResourceManager.GetString("AttemptingToBorrowLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Freeing license.
        '''</summary>
        Friend ReadOnly Property AttemptingToFreeLicense() As String
            Get
                Return ResourceManager.GetString("AttemptingToFreeLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Asking the licensing engine for local licenses.
        '''</summary>
        Friend ReadOnly Property AttemptingToGetLocalLicenses() As String
            Get
                Return ResourceManager.GetString("AttemptingToGetLocalLicenses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Connecting to the license service.
        '''</summary>
        Friend ReadOnly Property AttemptingToGetServiceController() As String
            Get
                Return ResourceManager.GetString("AttemptingToGetServiceController", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Renewing license.
        '''</summary>
        Friend ReadOnly Property AttemptingToRenewLicense() As String
            Get
                Return ResourceManager.GetString("AttemptingToRenewLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returning license.
        '''</summary>
        Friend ReadOnly Property AttemptingToReturnLicense() As String
            Get
                Return ResourceManager.GetString("AttemptingToReturnLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Starting the license service.
        '''</summary>
        Friend ReadOnly Property AttemptingToStartService() As String
            Get
                Return ResourceManager.GetString("AttemptingToStartService", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stopping the license service.
        '''</summary>
        Friend ReadOnly Property AttemptingToStopService() As String
            Get
                Return ResourceManager.GetString("AttemptingToStopService", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Available locking devices:.
        '''</summary>
        Friend ReadOnly Property AvailableLockingDevices() As String
            Get
                Return ResourceManager.GetString("AvailableLockingDevices", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Refreshing license data.
        '''</summary>
        Friend ReadOnly Property BeginRefresh() As String
            Get
                Return ResourceManager.GetString("BeginRefresh", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Borrowed.
        '''</summary>
        Friend ReadOnly Property Borrowed() As String
            Get
                Return ResourceManager.GetString("Borrowed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show the information your supplier needs to activate a license for this computer..
        '''</summary>
        Friend ReadOnly Property CO_ActivatInst_Desc() As String
            Get
                Return ResourceManager.GetString("CO_ActivatInst_Desc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Activation instructions.
        '''</summary>
        Friend ReadOnly Property CO_ActivatInst_Title() As String
            Get
                Return ResourceManager.GetString("CO_ActivatInst_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add a license file that you have received..
        '''</summary>
        Friend ReadOnly Property CO_AddLicenseFile_Desc() As String
            Get
                Return ResourceManager.GetString("CO_AddLicenseFile_Desc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add license file.
        '''</summary>
        Friend ReadOnly Property CO_AddLicenseFile_Title() As String
            Get
                Return ResourceManager.GetString("CO_AddLicenseFile_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add a connection to a license server on the network..
        '''</summary>
        Friend ReadOnly Property CO_AddServer_Desc() As String
            Get
                Return ResourceManager.GetString("CO_AddServer_Desc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add server connection.
        '''</summary>
        Friend ReadOnly Property CO_AddServer_Title() As String
            Get
                Return ResourceManager.GetString("CO_AddServer_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Activate a license over the Internet with its serial number and your customer code..
        '''</summary>
        Friend ReadOnly Property CO_Internet_Desc() As String
            Get
                Return ResourceManager.GetString("CO_Internet_Desc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Activate over the Internet.
        '''</summary>
        Friend ReadOnly Property CO_Internet_Title() As String
            Get
                Return ResourceManager.GetString("CO_Internet_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Local licenses read.
        '''</summary>
        Friend ReadOnly Property CompletedInitializingLocalLicenses() As String
            Get
                Return ResourceManager.GetString("CompletedInitializingLocalLicenses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Servers read.
        '''</summary>
        Friend ReadOnly Property CompletedInitializingServers() As String
            Get
                Return ResourceManager.GetString("CompletedInitializingServers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuration.
        '''</summary>
        Friend ReadOnly Property Configuration() As String
            Get
                Return ResourceManager.GetString("Configuration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No Internet connection is available..
        '''</summary>
        Friend ReadOnly Property ConnectionError() As String
            Get
                Return ResourceManager.GetString("ConnectionError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please contact your supplier for help with the deactivation..
        '''</summary>
        Friend ReadOnly Property ContactDPDeactivationAssistance() As String
            Get
                Return ResourceManager.GetString("ContactDPDeactivationAssistance", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copyright © CallaNia.
        '''</summary>
        Friend ReadOnly Property Copyright() As String
            Get
                Return ResourceManager.GetString("Copyright", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to All rights reserved..
        '''</summary>
        Friend ReadOnly Property Copywrite2() As String
            Get
                Return ResourceManager.GetString("Copywrite2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Deactivation code for license.
        '''</summary>
        Friend ReadOnly Property DeactivationCodeForLicense() As String
            Get
                Return ResourceManager.GetString("DeactivationCodeForLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The license was deactivated..
        '''</summary>
        Friend ReadOnly Property DeactivationCompletedSuccessfully() As String
            Get
                Return ResourceManager.GetString("DeactivationCompletedSuccessfully", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The license [LicenseName] will be deactivated and removed from this computer. It can then be activat....
        '''</summary>
        Friend ReadOnly Property DeactivationConfirm() As String
            Get
                Return ResourceManager.GetString("DeactivationConfirm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The deactivation was not completed..
        '''</summary>
        Friend ReadOnly Property DeactivationNotCompleted() As String
            Get
                Return ResourceManager.GetString("DeactivationNotCompleted", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete license.
        '''</summary>
        Friend ReadOnly Property Deletelicense() As String
            Get
                Return ResourceManager.GetString("Deletelicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete server.
        '''</summary>
        Friend ReadOnly Property DeleteServer() As String
            Get
                Return ResourceManager.GetString("DeleteServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The e-mail message could not be created..
        '''</summary>
        Friend ReadOnly Property EmailInitializeError() As String
            Get
                Return ResourceManager.GetString("EmailInitializeError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Floating hardware key.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_floating() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_floating", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Floating hardware key (type 3).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_floating3() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_floating3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_hardware() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (type 2).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_hardware2() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_hardware2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (type 3).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_hardware3() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_hardware3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (type 5).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_hardware5() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_hardware5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (WLAN).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_hardwarewlan() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_hardwarewlan", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MAC address.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_drarimex_macaddress() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_drarimex_macaddress", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (extended).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_dongle_extended_dev() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_dongle_extended_dev", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Floating hardware key (network).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_dongle_floating_network() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_dongle_floating_network", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Floating hardware key (strict).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_dongle_floating_strict() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_dongle_floating_strict", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (OEM).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_dongle_oem() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_dongle_oem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (simple).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_dongle_simple() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_dongle_simple", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (strict).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_dongle_strict() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_dongle_strict", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Node-locked (Ionitor).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_nodelock_ionitor() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_nodelock_ionitor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Node-locked (MAC address).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_edpt_nodelock_mac() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_edpt_nodelock_mac", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Network client.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_elt_network_client() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_elt_network_client", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (GSL4BRW).
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_gsl4brw_dongle() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_gsl4brw_dongle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Machine ID.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_locktype12() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_locktype12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MAC address.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexlocktype_locktype4() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexlocktype_locktype4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Debug.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexloglevel_edebug() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexloglevel_edebug", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errors.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexloglevel_eerror() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexloglevel_eerror", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Information.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexloglevel_einfo() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexloglevel_einfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to None.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexloglevel_enone() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexloglevel_enone", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Warnings.
        '''</summary>
        Friend ReadOnly Property enum_edrarimexloglevel_ewarning() As String
            Get
                Return ResourceManager.GetString("enum_edrarimexloglevel_ewarning", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Active.
        '''</summary>
        Friend ReadOnly Property enum_elicensestatus_elicense_status_active() As String
            Get
                Return ResourceManager.GetString("enum_elicensestatus_elicense_status_active", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Available.
        '''</summary>
        Friend ReadOnly Property enum_elicensestatus_elicense_status_available() As String
            Get
                Return ResourceManager.GetString("enum_elicensestatus_elicense_status_available", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Borrowed.
        '''</summary>
        Friend ReadOnly Property enum_elicensestatus_elicense_status_borrowedin() As String
            Get
                Return ResourceManager.GetString("enum_elicensestatus_elicense_status_borrowedin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Expired.
        '''</summary>
        Friend ReadOnly Property enum_elicensestatus_elicense_status_expired() As String
            Get
                Return ResourceManager.GetString("enum_elicensestatus_elicense_status_expired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to In use (exclusive).
        '''</summary>
        Friend ReadOnly Property enum_elicensestatus_elicense_status_inuse_exclusive() As String
            Get
                Return ResourceManager.GetString("enum_elicensestatus_elicense_status_inuse_exclusive", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Locking device missing.
        '''</summary>
        Friend ReadOnly Property enum_elicensestatus_elicense_status_lockmissing() As String
            Get
                Return ResourceManager.GetString("enum_elicensestatus_elicense_status_lockmissing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown.
        '''</summary>
        Friend ReadOnly Property enum_elicensestatus_elicense_status_unknown() As String
            Get
                Return ResourceManager.GetString("enum_elicensestatus_elicense_status_unknown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Floating.
        '''</summary>
        Friend ReadOnly Property enum_elicensetype_elicense_type_floating() As String
            Get
                Return ResourceManager.GetString("enum_elicensetype_elicense_type_floating", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Node-locked.
        '''</summary>
        Friend ReadOnly Property enum_elicensetype_elicense_type_nodelocked() As String
            Get
                Return ResourceManager.GetString("enum_elicensetype_elicense_type_nodelocked", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Local.
        '''</summary>
        Friend ReadOnly Property enum_eservertype_local() As String
            Get
                Return ResourceManager.GetString("enum_eservertype_local", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Server.
        '''</summary>
        Friend ReadOnly Property enum_eservertype_server() As String
            Get
                Return ResourceManager.GetString("enum_eservertype_server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Local host server.
        '''</summary>
        Friend ReadOnly Property enum_eservertype_serverlocalhost() As String
            Get
                Return ResourceManager.GetString("enum_eservertype_serverlocalhost", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No error..
        '''</summary>
        Friend ReadOnly Property ERR_0() As String
            Get
                Return ResourceManager.GetString("ERR_0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The web service could not read the request..
        '''</summary>
        Friend ReadOnly Property ERR_1() As String
            Get
                Return ResourceManager.GetString("ERR_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No license can be activated for this serial number and customer code..
        '''</summary>
        Friend ReadOnly Property ERR_2() As String
            Get
                Return ResourceManager.GetString("ERR_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The deactivation code was not accepted..
        '''</summary>
        Friend ReadOnly Property ERR_3() As String
            Get
                Return ResourceManager.GetString("ERR_3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error adding license file.
        '''</summary>
        Friend ReadOnly Property ErrorAddingLicenseFile() As String
            Get
                Return ResourceManager.GetString("ErrorAddingLicenseFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error adding server.
        '''</summary>
        Friend ReadOnly Property ErrorAddingServer() As String
            Get
                Return ResourceManager.GetString("ErrorAddingServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error borrowing license.
        '''</summary>
        Friend ReadOnly Property ErrorBorrowingLicense() As String
            Get
                Return ResourceManager.GetString("ErrorBorrowingLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error deactivating license.
        '''</summary>
        Friend ReadOnly Property ErrorDeactivatingLicense() As String
            Get
                Return ResourceManager.GetString("ErrorDeactivatingLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error freeing license.
        '''</summary>
        Friend ReadOnly Property ErrorFreeingLicense() As String
            Get
                Return ResourceManager.GetString("ErrorFreeingLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error reading local licenses.
        '''</summary>
        Friend ReadOnly Property ErrorGettingLocalLicenses() As String
            Get
                Return ResourceManager.GetString("ErrorGettingLocalLicenses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error connecting to the license service.
        '''</summary>
        Friend ReadOnly Property ErrorGettingServiceContoller() As String
            Get
                Return ResourceManager.GetString("ErrorGettingServiceContoller", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error reading servers.
        '''</summary>
        Friend ReadOnly Property ErrorInitializingServers() As String
            Get
                Return ResourceManager.GetString("ErrorInitializingServers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The build date is not valid..
        '''</summary>
        Friend ReadOnly Property ErrorParsingBuildDate() As String
            Get
                Return ResourceManager.GetString("ErrorParsingBuildDate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error processing the web request..
        '''</summary>
        Friend ReadOnly Property ErrorProcessingWebRequest() As String
            Get
                Return ResourceManager.GetString("ErrorProcessingWebRequest", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error removing license.
        '''</summary>
        Friend ReadOnly Property ErrorRemovingLicense() As String
            Get
                Return ResourceManager.GetString("ErrorRemovingLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error removing server.
        '''</summary>
        Friend ReadOnly Property ErrorRemovingServer() As String
            Get
                Return ResourceManager.GetString("ErrorRemovingServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error renewing license.
        '''</summary>
        Friend ReadOnly Property ErrorRenewedLicense() As String
            Get
                Return ResourceManager.GetString("ErrorRenewedLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error repairing trusted storage.
        '''</summary>
        Friend ReadOnly Property Errorrepairingtrustedstorage() As String
            Get
                Return ResourceManager.GetString("Errorrepairingtrustedstorage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error requesting data from the web site..
        '''</summary>
        Friend ReadOnly Property ErrorRequestingWebData() As String
            Get
                Return ResourceManager.GetString("ErrorRequestingWebData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error returning license.
        '''</summary>
        Friend ReadOnly Property ErrorReturningLicense() As String
            Get
                Return ResourceManager.GetString("ErrorReturningLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error saving.
        '''</summary>
        Friend ReadOnly Property ErrorSaving() As String
            Get
                Return ResourceManager.GetString("ErrorSaving", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error saving the configuration.
        '''</summary>
        Friend ReadOnly Property ErrorSavingConfiguration() As String
            Get
                Return ResourceManager.GetString("ErrorSavingConfiguration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error saving the default licenses.
        '''</summary>
        Friend ReadOnly Property ErrorSavingDefaultLicenses() As String
            Get
                Return ResourceManager.GetString("ErrorSavingDefaultLicenses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error starting the license service.
        '''</summary>
        Friend ReadOnly Property ErrorStartingService() As String
            Get
                Return ResourceManager.GetString("ErrorStartingService", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error stopping the license service.
        '''</summary>
        Friend ReadOnly Property ErrorStoppingService() As String
            Get
                Return ResourceManager.GetString("ErrorStoppingService", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error writing the temporary license file.
        '''</summary>
        Friend ReadOnly Property ErrorWritingTempLicenseFile() As String
            Get
                Return ResourceManager.GetString("ErrorWritingTempLicenseFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The log file could not be opened..
        '''</summary>
        Friend ReadOnly Property ErrrorOpeningEditor() As String
            Get
                Return ResourceManager.GetString("ErrrorOpeningEditor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Expired.
        '''</summary>
        Friend ReadOnly Property EXPIRED() As String
            Get
                Return ResourceManager.GetString("EXPIRED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Could not connect to the activation web site..
        '''</summary>
        Friend ReadOnly Property FailureToConnectToDPWebSite() As String
            Get
                Return ResourceManager.GetString("FailureToConnectToDPWebSite", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reading data....
        '''</summary>
        Friend ReadOnly Property InitializingData() As String
            Get
                Return ResourceManager.GetString("InitializingData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reading local licenses.
        '''</summary>
        Friend ReadOnly Property InitializingLocalLicenses() As String
            Get
                Return ResourceManager.GetString("InitializingLocalLicenses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reading server.
        '''</summary>
        Friend ReadOnly Property InitializingServer() As String
            Get
                Return ResourceManager.GetString("InitializingServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reading server licenses.
        '''</summary>
        Friend ReadOnly Property InitializingServerLicenses() As String
            Get
                Return ResourceManager.GetString("InitializingServerLicenses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The customer code is not valid..
        '''</summary>
        Friend ReadOnly Property InvalidCustomerCode() As String
            Get
                Return ResourceManager.GetString("InvalidCustomerCode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The deactivation code is not valid..
        '''</summary>
        Friend ReadOnly Property InvalidDeactivationCode() As String
            Get
                Return ResourceManager.GetString("InvalidDeactivationCode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The folder does not exist:.
        '''</summary>
        Friend ReadOnly Property InvalidLicenseFolderPath() As String
            Get
                Return ResourceManager.GetString("InvalidLicenseFolderPath", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The lock code is not valid..
        '''</summary>
        Friend ReadOnly Property InvalidLockCode() As String
            Get
                Return ResourceManager.GetString("InvalidLockCode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The lock type is not valid..
        '''</summary>
        Friend ReadOnly Property InvalidLockType() As String
            Get
                Return ResourceManager.GetString("InvalidLockType", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The port must be a number..
        '''</summary>
        Friend ReadOnly Property InvalidPortNumber() As String
            Get
                Return ResourceManager.GetString("InvalidPortNumber", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The serial number is not valid..
        '''</summary>
        Friend ReadOnly Property InvalidSerialNumber() As String
            Get
                Return ResourceManager.GetString("InvalidSerialNumber", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No deactivation code was created for this license..
        '''</summary>
        Friend ReadOnly Property LicenseDeactivationInvalid() As String
            Get
                Return ResourceManager.GetString("LicenseDeactivationInvalid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The selected license has expired..
        '''</summary>
        Friend ReadOnly Property LicenseExpired() As String
            Get
                Return ResourceManager.GetString("LicenseExpired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The license is in use and cannot be deleted..
        '''</summary>
        Friend ReadOnly Property LicenseIsInUseAndCannotBeDeleted() As String
            Get
                Return ResourceManager.GetString("LicenseIsInUseAndCannotBeDeleted", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Local.
        '''</summary>
        Friend ReadOnly Property Local() As String
            Get
                Return ResourceManager.GetString("Local", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lock code:.
        '''</summary>
        Friend ReadOnly Property LockCode() As String
            Get
                Return ResourceManager.GetString("LockCode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lock type:.
        '''</summary>
        Friend ReadOnly Property LockType() As String
            Get
                Return ResourceManager.GetString("LockType", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key.
        '''</summary>
        Friend ReadOnly Property LockType1() As String
            Get
                Return ResourceManager.GetString("LockType1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lock type 11.
        '''</summary>
        Friend ReadOnly Property LockType11() As String
            Get
                Return ResourceManager.GetString("LockType11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Machine ID.
        '''</summary>
        Friend ReadOnly Property LockType12() As String
            Get
                Return ResourceManager.GetString("LockType12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (type 2).
        '''</summary>
        Friend ReadOnly Property LockType2() As String
            Get
                Return ResourceManager.GetString("LockType2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Floating hardware key.
        '''</summary>
        Friend ReadOnly Property LockType3() As String
            Get
                Return ResourceManager.GetString("LockType3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MAC address.
        '''</summary>
        Friend ReadOnly Property LockType4() As String
            Get
                Return ResourceManager.GetString("LockType4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (type 3).
        '''</summary>
        Friend ReadOnly Property LockType5() As String
            Get
                Return ResourceManager.GetString("LockType5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Floating hardware key (type 3).
        '''</summary>
        Friend ReadOnly Property LockType6() As String
            Get
                Return ResourceManager.GetString("LockType6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (type 5).
        '''</summary>
        Friend ReadOnly Property LockType7() As String
            Get
                Return ResourceManager.GetString("LockType7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware key (WLAN).
        '''</summary>
        Friend ReadOnly Property LockType8() As String
            Get
                Return ResourceManager.GetString("LockType8", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown lock type.
        '''</summary>
        Friend ReadOnly Property LockTypeUnknown() As String
            Get
                Return ResourceManager.GetString("LockTypeUnknown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unnamed feature.
        '''</summary>
        Friend ReadOnly Property MissingLicenseName() As String
            Get
                Return ResourceManager.GetString("MissingLicenseName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The locking device of the selected license is missing..
        '''</summary>
        Friend ReadOnly Property MissingLock() As String
            Get
                Return ResourceManager.GetString("MissingLock", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The log file does not exist:.
        '''</summary>
        Friend ReadOnly Property MissingLogFile() As String
            Get
                Return ResourceManager.GetString("MissingLogFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to N/A.
        '''</summary>
        Friend ReadOnly Property na() As String
            Get
                Return ResourceManager.GetString("na", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No valid license is available for this product..
        '''</summary>
        Friend ReadOnly Property NoValidLicensesAvailable() As String
            Get
                Return ResourceManager.GetString("NoValidLicensesAvailable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License files.
        '''</summary>
        Friend ReadOnly Property OpenLicenseFilter() As String
            Get
                Return ResourceManager.GetString("OpenLicenseFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please make sure that this computer is connected to the Internet..
        '''</summary>
        Friend ReadOnly Property PleaseEnsureValidInternetConnection() As String
            Get
                Return ResourceManager.GetString("PleaseEnsureValidInternetConnection", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Activation group of the license..
        '''</summary>
        Friend ReadOnly Property property_activationgroupid_description() As String
            Get
                Return ResourceManager.GetString("property_activationgroupid_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Activation Group ID.
        '''</summary>
        Friend ReadOnly Property property_activationgroupid_displayname() As String
            Get
                Return ResourceManager.GetString("property_activationgroupid_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Activation ID of the license..
        '''</summary>
        Friend ReadOnly Property property_activationid_description() As String
            Get
                Return ResourceManager.GetString("property_activationid_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Activation ID.
        '''</summary>
        Friend ReadOnly Property property_activationid_displayname() As String
            Get
                Return ResourceManager.GetString("property_activationid_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Whether licenses are read from this server..
        '''</summary>
        Friend ReadOnly Property property_active_description() As String
            Get
                Return ResourceManager.GetString("property_active_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Active.
        '''</summary>
        Friend ReadOnly Property property_active_displayname() As String
            Get
                Return ResourceManager.GetString("property_active_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Network address of the license server..
        '''</summary>
        Friend ReadOnly Property property_address_description() As String
            Get
                Return ResourceManager.GetString("property_address_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Address.
        '''</summary>
        Friend ReadOnly Property property_address_displayname() As String
            Get
                Return ResourceManager.GetString("property_address_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Whether the license can be borrowed..
        '''</summary>
        Friend ReadOnly Property property_borrowable_description() As String
            Get
                Return ResourceManager.GetString("property_borrowable_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Borrowable.
        '''</summary>
        Friend ReadOnly Property property_borrowable_displayname() As String
            Get
                Return ResourceManager.GetString("property_borrowable_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Minutes after which an idle BRIVORIO 20xx license is freed. Leave blank for no limit..
        '''</summary>
        Friend ReadOnly Property property_brivorio20xxtimeout_description() As String
            Get
                Return ResourceManager.GetString("property_brivorio20xxtimeout_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to BRIVORIO 20xx Timeout.
        '''</summary>
        Friend ReadOnly Property property_brivorio20xxtimeout_displayname() As String
            Get
                Return ResourceManager.GetString("property_brivorio20xxtimeout_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Minutes after which an idle BRIVORIO TNG license is freed. Leave blank for no limit..
        '''</summary>
        Friend ReadOnly Property property_brivoriotngtimeout_description() As String
            Get
                Return ResourceManager.GetString("property_brivoriotngtimeout_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to BRIVORIO TNG Timeout.
        '''</summary>
        Friend ReadOnly Property property_brivoriotngtimeout_displayname() As String
            Get
                Return ResourceManager.GetString("property_brivoriotngtimeout_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ID of the client that holds the license..
        '''</summary>
        Friend ReadOnly Property property_clientid_description() As String
            Get
                Return ResourceManager.GetString("property_clientid_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Client ID.
        '''</summary>
        Friend ReadOnly Property property_clientid_displayname() As String
            Get
                Return ResourceManager.GetString("property_clientid_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comments stored with the license..
        '''</summary>
        Friend ReadOnly Property property_comments_description() As String
            Get
                Return ResourceManager.GetString("property_comments_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comments.
        '''</summary>
        Friend ReadOnly Property property_comments_displayname() As String
            Get
                Return ResourceManager.GetString("property_comments_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to First address line of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_companyaddress1_description() As String
            Get
                Return ResourceManager.GetString("property_companyaddress1_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Address Line 1.
        '''</summary>
        Friend ReadOnly Property property_companyaddress1_displayname() As String
            Get
                Return ResourceManager.GetString("property_companyaddress1_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Second address line of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_companyaddress2_description() As String
            Get
                Return ResourceManager.GetString("property_companyaddress2_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Address Line 2.
        '''</summary>
        Friend ReadOnly Property property_companyaddress2_displayname() As String
            Get
                Return ResourceManager.GetString("property_companyaddress2_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to City of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_companycity_description() As String
            Get
                Return ResourceManager.GetString("property_companycity_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to City.
        '''</summary>
        Friend ReadOnly Property property_companycity_displayname() As String
            Get
                Return ResourceManager.GetString("property_companycity_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Country of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_companycountry_description() As String
            Get
                Return ResourceManager.GetString("property_companycountry_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Country.
        '''</summary>
        Friend ReadOnly Property property_companycountry_displayname() As String
            Get
                Return ResourceManager.GetString("property_companycountry_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_companyname_description() As String
            Get
                Return ResourceManager.GetString("property_companyname_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Company Name.
        '''</summary>
        Friend ReadOnly Property property_companyname_displayname() As String
            Get
                Return ResourceManager.GetString("property_companyname_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postal code of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_companypostalcode_description() As String
            Get
                Return ResourceManager.GetString("property_companypostalcode_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Postal Code.
        '''</summary>
        Friend ReadOnly Property property_companypostalcode_displayname() As String
            Get
                Return ResourceManager.GetString("property_companypostalcode_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to State or region of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_companystateregion_description() As String
            Get
                Return ResourceManager.GetString("property_companystateregion_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to State/Region.
        '''</summary>
        Friend ReadOnly Property property_companystateregion_displayname() As String
            Get
                Return ResourceManager.GetString("property_companystateregion_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Country code of the license..
        '''</summary>
        Friend ReadOnly Property property_countrycode_description() As String
            Get
                Return ResourceManager.GetString("property_countrycode_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Country Code.
        '''</summary>
        Friend ReadOnly Property property_countrycode_displayname() As String
            Get
                Return ResourceManager.GetString("property_countrycode_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Customer code of the licensed company..
        '''</summary>
        Friend ReadOnly Property property_customercode_description() As String
            Get
                Return ResourceManager.GetString("property_customercode_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Customer Code.
        '''</summary>
        Friend ReadOnly Property property_customercode_displayname() As String
            Get
                Return ResourceManager.GetString("property_customercode_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name under which the license is shown..
        '''</summary>
        Friend ReadOnly Property property_displayname_description() As String
            Get
                Return ResourceManager.GetString("property_displayname_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Display Name.
        '''</summary>
        Friend ReadOnly Property property_displayname_displayname() As String
            Get
                Return ResourceManager.GetString("property_displayname_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Minutes after which an idle BRIVORIO TNG license is freed. Leave blank for no limit..
        '''</summary>
        Friend ReadOnly Property property_esprittngtimeout_description() As String
            Get
                Return ResourceManager.GetString("property_esprittngtimeout_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to BRIVORIO TNG Timeout.
        '''</summary>
        Friend ReadOnly Property property_esprittngtimeout_displayname() As String
            Get
                Return ResourceManager.GetString("property_esprittngtimeout_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Date on which the license expires..
        '''</summary>
        Friend ReadOnly Property property_expirationdate_description() As String
            Get
                Return ResourceManager.GetString("property_expirationdate_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Expiration Date.
        '''</summary>
        Friend ReadOnly Property property_expirationdate_displayname() As String
            Get
                Return ResourceManager.GetString("property_expirationdate_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Features of the license..
        '''</summary>
        Friend ReadOnly Property property_features_description() As String
            Get
                Return ResourceManager.GetString("property_features_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Features.
        '''</summary>
        Friend ReadOnly Property property_features_displayname() As String
            Get
                Return ResourceManager.GetString("property_features_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Path of the license file..
        '''</summary>
        Friend ReadOnly Property property_filepath_description() As String
            Get
                Return ResourceManager.GetString("property_filepath_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Path.
        '''</summary>
        Friend ReadOnly Property property_filepath_displayname() As String
            Get
                Return ResourceManager.GetString("property_filepath_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Number of the feature..
        '''</summary>
        Friend ReadOnly Property property_id_description() As String
            Get
                Return ResourceManager.GetString("property_id_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ID.
        '''</summary>
        Friend ReadOnly Property property_id_displayname() As String
            Get
                Return ResourceManager.GetString("property_id_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Date and time on which the borrowed license must be returned..
        '''</summary>
        Friend ReadOnly Property property_leaseexpirationdate_description() As String
            Get
                Return ResourceManager.GetString("property_leaseexpirationdate_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lease Expiration Date.
        '''</summary>
        Friend ReadOnly Property property_leaseexpirationdate_displayname() As String
            Get
                Return ResourceManager.GetString("property_leaseexpirationdate_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Folder where the license files are kept..
        '''</summary>
        Friend ReadOnly Property property_licensefolder_description() As String
            Get
                Return ResourceManager.GetString("property_licensefolder_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License Folder.
        '''</summary>
        Friend ReadOnly Property property_licensefolder_displayname() As String
            Get
                Return ResourceManager.GetString("property_licensefolder_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Whether the license is node-locked or floating..
        '''</summary>
        Friend ReadOnly Property property_licensetype_description() As String
            Get
                Return ResourceManager.GetString("property_licensetype_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License Type.
        '''</summary>
        Friend ReadOnly Property property_licensetype_displayname() As String
            Get
                Return ResourceManager.GetString("property_licensetype_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Code of the locking device the license is bound to..
        '''</summary>
        Friend ReadOnly Property property_lockcode_description() As String
            Get
                Return ResourceManager.GetString("property_lockcode_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lock Code.
        '''</summary>
        Friend ReadOnly Property property_lockcode_displayname() As String
            Get
                Return ResourceManager.GetString("property_lockcode_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Kind of locking device the license is bound to..
        '''</summary>
        Friend ReadOnly Property property_locktype_description() As String
            Get
                Return ResourceManager.GetString("property_locktype_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lock Type.
        '''</summary>
        Friend ReadOnly Property property_locktype_displayname() As String
            Get
                Return ResourceManager.GetString("property_locktype_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Folder where the licensing system writes its log files..
        '''</summary>
        Friend ReadOnly Property property_logfolder_description() As String
            Get
                Return ResourceManager.GetString("property_logfolder_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Log Folder.
        '''</summary>
        Friend ReadOnly Property property_logfolder_displayname() As String
            Get
                Return ResourceManager.GetString("property_logfolder_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to How much the licensing system writes to its log..
        '''</summary>
        Friend ReadOnly Property property_loglevel_description() As String
            Get
                Return ResourceManager.GetString("property_loglevel_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Log Level.
        '''</summary>
        Friend ReadOnly Property property_loglevel_displayname() As String
            Get
                Return ResourceManager.GetString("property_loglevel_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name of this computer..
        '''</summary>
        Friend ReadOnly Property property_machinename_description() As String
            Get
                Return ResourceManager.GetString("property_machinename_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Machine Name.
        '''</summary>
        Friend ReadOnly Property property_machinename_displayname() As String
            Get
                Return ResourceManager.GetString("property_machinename_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name of the item..
        '''</summary>
        Friend ReadOnly Property property_name_description() As String
            Get
                Return ResourceManager.GetString("property_name_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name.
        '''</summary>
        Friend ReadOnly Property property_name_displayname() As String
            Get
                Return ResourceManager.GetString("property_name_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to OEM the license was issued for..
        '''</summary>
        Friend ReadOnly Property property_oem_description() As String
            Get
                Return ResourceManager.GetString("property_oem_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to OEM.
        '''</summary>
        Friend ReadOnly Property property_oem_displayname() As String
            Get
                Return ResourceManager.GetString("property_oem_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Port of the license server..
        '''</summary>
        Friend ReadOnly Property property_port_description() As String
            Get
                Return ResourceManager.GetString("property_port_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Port.
        '''</summary>
        Friend ReadOnly Property property_port_displayname() As String
            Get
                Return ResourceManager.GetString("property_port_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Product the license is for..
        '''</summary>
        Friend ReadOnly Property property_product_description() As String
            Get
                Return ResourceManager.GetString("property_product_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Product.
        '''</summary>
        Friend ReadOnly Property property_product_displayname() As String
            Get
                Return ResourceManager.GetString("property_product_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Serial number of the license..
        '''</summary>
        Friend ReadOnly Property property_serialnumber_description() As String
            Get
                Return ResourceManager.GetString("property_serialnumber_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Serial Number.
        '''</summary>
        Friend ReadOnly Property property_serialnumber_displayname() As String
            Get
                Return ResourceManager.GetString("property_serialnumber_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Port on which the license service listens. It can only be changed while the service is stopped..
        '''</summary>
        Friend ReadOnly Property property_serverport_description() As String
            Get
                Return ResourceManager.GetString("property_serverport_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Server Port.
        '''</summary>
        Friend ReadOnly Property property_serverport_displayname() As String
            Get
                Return ResourceManager.GetString("property_serverport_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Kind of server entry..
        '''</summary>
        Friend ReadOnly Property property_servertype_description() As String
            Get
                Return ResourceManager.GetString("property_servertype_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Server Type.
        '''</summary>
        Friend ReadOnly Property property_servertype_displayname() As String
            Get
                Return ResourceManager.GetString("property_servertype_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Date on which the software maintenance of the license ends..
        '''</summary>
        Friend ReadOnly Property property_smcexpirationdate_description() As String
            Get
                Return ResourceManager.GetString("property_smcexpirationdate_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Maintenance Expiration Date.
        '''</summary>
        Friend ReadOnly Property property_smcexpirationdate_displayname() As String
            Get
                Return ResourceManager.GetString("property_smcexpirationdate_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to IP address the license service listens on. Leave blank to use all addresses..
        '''</summary>
        Friend ReadOnly Property property_specificipaddress_description() As String
            Get
                Return ResourceManager.GetString("property_specificipaddress_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Specific IP Address.
        '''</summary>
        Friend ReadOnly Property property_specificipaddress_displayname() As String
            Get
                Return ResourceManager.GetString("property_specificipaddress_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Current status of the license..
        '''</summary>
        Friend ReadOnly Property property_status_description() As String
            Get
                Return ResourceManager.GetString("property_status_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Status.
        '''</summary>
        Friend ReadOnly Property property_status_displayname() As String
            Get
                Return ResourceManager.GetString("property_status_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Domain of the current user..
        '''</summary>
        Friend ReadOnly Property property_userdomainname_description() As String
            Get
                Return ResourceManager.GetString("property_userdomainname_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to User Domain.
        '''</summary>
        Friend ReadOnly Property property_userdomainname_displayname() As String
            Get
                Return ResourceManager.GetString("property_userdomainname_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name of the user..
        '''</summary>
        Friend ReadOnly Property property_username_description() As String
            Get
                Return ResourceManager.GetString("property_username_description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to User Name.
        '''</summary>
        Friend ReadOnly Property property_username_displayname() As String
            Get
                Return ResourceManager.GetString("property_username_displayname", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Company.
        '''</summary>
        Friend ReadOnly Property propertycategory_company() As String
            Get
                Return ResourceManager.GetString("propertycategory_company", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Environment.
        '''</summary>
        Friend ReadOnly Property propertycategory_environment() As String
            Get
                Return ResourceManager.GetString("propertycategory_environment", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to General.
        '''</summary>
        Friend ReadOnly Property propertycategory_general() As String
            Get
                Return ResourceManager.GetString("propertycategory_general", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License Details.
        '''</summary>
        Friend ReadOnly Property propertycategory_license_details() As String
            Get
                Return ResourceManager.GetString("propertycategory_license details", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License Details.
        '''</summary>
        Friend ReadOnly Property propertycategory_licensedetails() As String
            Get
                Return ResourceManager.GetString("propertycategory_licensedetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Misc.
        '''</summary>
        Friend ReadOnly Property propertycategory_misc() As String
            Get
                Return ResourceManager.GetString("propertycategory_misc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Product Timeout Limits.
        '''</summary>
        Friend ReadOnly Property propertycategory_product_timeout_limits() As String
            Get
                Return ResourceManager.GetString("propertycategory_product timeout limits", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Product Timeout Limits.
        '''</summary>
        Friend ReadOnly Property propertycategory_producttimeoutlimits() As String
            Get
                Return ResourceManager.GetString("propertycategory_producttimeoutlimits", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ready.
        '''</summary>
        Friend ReadOnly Property Ready() As String
            Get
                Return ResourceManager.GetString("Ready", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Refresh complete.
        '''</summary>
        Friend ReadOnly Property RefreshComplete() As String
            Get
                Return ResourceManager.GetString("RefreshComplete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to If a hardware key is not listed, plug it in and click Refresh..
        '''</summary>
        Friend ReadOnly Property RefreshDongleInstructions() As String
            Get
                Return ResourceManager.GetString("RefreshDongleInstructions", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Return all borrowed licenses before using this command..
        '''</summary>
        Friend ReadOnly Property ReturnBorrowedLicensesBeforeCommand() As String
            Get
                Return ResourceManager.GetString("ReturnBorrowedLicensesBeforeCommand", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returned error.
        '''</summary>
        Friend ReadOnly Property ReturnedError() As String
            Get
                Return ResourceManager.GetString("ReturnedError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Save deactivation code.
        '''</summary>
        Friend ReadOnly Property SaveDeactivationFile() As String
            Get
                Return ResourceManager.GetString("SaveDeactivationFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Text files.
        '''</summary>
        Friend ReadOnly Property SaveDlgFilterText() As String
            Get
                Return ResourceManager.GetString("SaveDlgFilterText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select the trusted storage repair file.
        '''</summary>
        Friend ReadOnly Property SelectTSRepairFile() As String
            Get
                Return ResourceManager.GetString("SelectTSRepairFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select a valid license.
        '''</summary>
        Friend ReadOnly Property SelectValidLicense() As String
            Get
                Return ResourceManager.GetString("SelectValidLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Server.
        '''</summary>
        Friend ReadOnly Property Server() As String
            Get
                Return ResourceManager.GetString("Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to server address.
        '''</summary>
        Friend ReadOnly Property ServerAddress() As String
            Get
                Return ResourceManager.GetString("ServerAddress", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The server name cannot be blank..
        '''</summary>
        Friend ReadOnly Property ServerCannotBeBlank() As String
            Get
                Return ResourceManager.GetString("ServerCannotBeBlank", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to server active status.
        '''</summary>
        Friend ReadOnly Property ServerInactiveStatus() As String
            Get
                Return ResourceManager.GetString("ServerInactiveStatus", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stop the license service before deleting licenses..
        '''</summary>
        Friend ReadOnly Property ServerMustBeStoppedToDeleteLicenses() As String
            Get
                Return ResourceManager.GetString("ServerMustBeStoppedToDeleteLicenses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to server name.
        '''</summary>
        Friend ReadOnly Property ServerName() As String
            Get
                Return ResourceManager.GetString("ServerName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to server port.
        '''</summary>
        Friend ReadOnly Property ServerPort() As String
            Get
                Return ResourceManager.GetString("ServerPort", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The port cannot be changed while the license service is running. Stop the service first..
        '''</summary>
        Friend ReadOnly Property ServiceRunningChangePort() As String
            Get
                Return ResourceManager.GetString("ServiceRunningChangePort", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The maintenance of the selected license ended before this version was released..
        '''</summary>
        Friend ReadOnly Property SMCExpired() As String
            Get
                Return ResourceManager.GetString("SMCExpired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to STARTED.
        '''</summary>
        Friend ReadOnly Property STARTED() As String
            Get
                Return ResourceManager.GetString("STARTED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to STOPPED.
        '''</summary>
        Friend ReadOnly Property STOPPED() As String
            Get
                Return ResourceManager.GetString("STOPPED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stop the license service before using this command..
        '''</summary>
        Friend ReadOnly Property StopSeviceBeforeCommand() As String
            Get
                Return ResourceManager.GetString("StopSeviceBeforeCommand", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Added license file.
        '''</summary>
        Friend ReadOnly Property SuccessfullyAddedLicenseFile() As String
            Get
                Return ResourceManager.GetString("SuccessfullyAddedLicenseFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Added server.
        '''</summary>
        Friend ReadOnly Property SuccessfullyAddedServer() As String
            Get
                Return ResourceManager.GetString("SuccessfullyAddedServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Borrowed license.
        '''</summary>
        Friend ReadOnly Property SuccessfullyBorrowedLicense() As String
            Get
                Return ResourceManager.GetString("SuccessfullyBorrowedLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Connected to the license service.
        '''</summary>
        Friend ReadOnly Property SuccessfullyCreatedServiceController() As String
            Get
                Return ResourceManager.GetString("SuccessfullyCreatedServiceController", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Freed license.
        '''</summary>
        Friend ReadOnly Property SuccessfullyFreedLicense() As String
            Get
                Return ResourceManager.GetString("SuccessfullyFreedLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Renewed license.
        '''</summary>
        Friend ReadOnly Property SuccessfullyRenewedLicense() As String
            Get
                Return ResourceManager.GetString("SuccessfullyRenewedLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returned license.
        '''</summary>
        Friend ReadOnly Property SuccessfullyReturnedLicense() As String
            Get
                Return ResourceManager.GetString("SuccessfullyReturnedLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License service started.
        '''</summary>
        Friend ReadOnly Property SuccessfullyStartedService() As String
            Get
                Return ResourceManager.GetString("SuccessfullyStartedService", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License service stopped.
        '''</summary>
        Friend ReadOnly Property SuccessfullyStoppedService() As String
            Get
                Return ResourceManager.GetString("SuccessfullyStoppedService", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trusted storage has been repaired..
        '''</summary>
        Friend ReadOnly Property Trustedstoragehasbeenrepaired() As String
            Get
                Return ResourceManager.GetString("Trustedstoragehasbeenrepaired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trusted storage repair files.
        '''</summary>
        Friend ReadOnly Property TrustedStorageRepairFiles() As String
            Get
                Return ResourceManager.GetString("TrustedStorageRepairFiles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The trusted storage of the licensing system is damaged, so licenses on this computer cannot be used..
        '''</summary>
        Friend ReadOnly Property tsCorruptedmsg() As String
            Get
                Return ResourceManager.GetString("tsCorruptedmsg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Send the log file to support to receive a repair file, then click Repair and select that file..
        '''</summary>
        Friend ReadOnly Property tsRepairmsg() As String
            Get
                Return ResourceManager.GetString("tsRepairmsg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The web service returned an unknown error..
        '''</summary>
        Friend ReadOnly Property UnknownErrorReturned() As String
            Get
                Return ResourceManager.GetString("UnknownErrorReturned", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Do you want to use the first available license?.
        '''</summary>
        Friend ReadOnly Property UseFirstAvailableLicense() As String
            Get
                Return ResourceManager.GetString("UseFirstAvailableLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No valid license is selected..
        '''</summary>
        Friend ReadOnly Property ValidLicenseNotSelected() As String
            Get
                Return ResourceManager.GetString("ValidLicenseNotSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &lt; Back.
        '''</summary>
        Friend ReadOnly Property WizBackButton() As String
            Get
                Return ResourceManager.GetString("WizBackButton", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Finish.
        '''</summary>
        Friend ReadOnly Property WizFinishButton() As String
            Get
                Return ResourceManager.GetString("WizFinishButton", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Next &gt;.
        '''</summary>
        Friend ReadOnly Property WizNextButton() As String
            Get
                Return ResourceManager.GetString("WizNextButton", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Would you like to activate a new license?.
        '''</summary>
        Friend ReadOnly Property WouldYouLikeToActivateANewLicense() As String
            Get
                Return ResourceManager.GetString("WouldYouLikeToActivateANewLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restart the license service for the port change to take effect..
        '''</summary>
        Friend ReadOnly Property YouMustRestartServerForPortChangeToTakeAffect() As String
            Get
                Return ResourceManager.GetString("YouMustRestartServerForPortChangeToTakeAffect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restart the license service for the IP address change to take effect..
        '''</summary>
        Friend ReadOnly Property YouMustRestartServerForSpecificIPAddressChangeToTakeAffect() As String
            Get
                Return ResourceManager.GetString("YouMustRestartServerForSpecificIPAddressChangeToTakeAffect", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
