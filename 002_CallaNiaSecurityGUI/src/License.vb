' Wraps one IDrarimexSecLicenseInfo record for display and editing in a property grid, and almost
' every property reads straight through to that record. Browsable and Category attributes decide
' which properties the grid lists and under which heading. The constructor builds the Features
' collection from the record's activation codes and feature names. Licenses.Add sets Parent;
' CanRename, CanDelete, CanRelease, IsBorrowedIn, NodePath, GetLicenseRequestInfo and the
' DisplayName setter walk up that Parent chain to the server and beyond, so calling them before
' the license sits in a Licenses collection with a server attached dereferences Nothing.
' GetPrintText and WriteLicenseDetailsFile render the same values as plain text.
Imports CallaNia.SecurityGUI.PropertyGridSupport
Imports System.ComponentModel
Imports CallaNia.SecSystem.SecInterfaces
Imports CallaNia.SecSystem.SecClasses
Imports System.Text

''' <summary>
''' TypeDescriptor consults the registered description provider whenever properties of a License are
''' queried, and the grid can use the type converter to obtain the property list.
''' </summary>
<TypeConverter(GetType(LicensePropertySorter)), _
 TypeDescriptionProvider(GetType(LicenseDescriptionProvider))> _
Friend Class License

#Region " Member Variables "

    Private m_Product As Integer
    Private m_ProductString As String = ""
    Private m_name As String = ""
    Private m_Status As ELicenseStatus
    Private m_Locktype As EDrarimexLockType
    ''' <summary>
    ''' Filled once by SetFeatures during construction and exposed read-only through Features.
    ''' </summary>
    Private m_Features As Features
    ''' <summary>
    ''' Assigned by Licenses.Add. Parent.Parent is the owning Server, which supplies ServerType,
    ''' Address and Port; two levels further up lies the object that exposes IsServer and
    ''' oSecLicenseMgr.
    ''' </summary>
    Private m_Parent As Licenses
    ''' <summary>
    ''' The record that the properties read from; it is set only in the constructor and never
    ''' replaced.
    ''' </summary>
    Private m_DPLicenseObj As IDrarimexSecLicenseInfo
#End Region

#Region " Construct/destruct "

    ''' <summary>
    ''' The record must be stored before SetFeatures runs, because SetFeatures reads its Features
    ''' and FeatureNames lists.
    ''' </summary>
    Public Sub New(ByVal oDPLicense As IDrarimexSecLicenseInfo)
        m_DPLicenseObj = oDPLicense
        SetFeatures()
    End Sub

#End Region

#Region " Member Functions "

    ''' <summary>
    ''' Features and names are paired by position. For example, codes {5, 9, 12} with names {"A",
    ''' "B"} give 5-A, 9-B, and 12 keeping the MissingLicenseName resource text. Surplus names are
    ''' ignored, and a Nothing name list leaves every feature with the placeholder name.
    ''' </summary>
    Private Sub SetFeatures()

        Dim ActivationCodes As IList = m_DPLicenseObj.Features
        Dim aNames As IList = m_DPLicenseObj.FeatureNames
        m_Features = New Features
        m_Features.Parent = Me
        ' Each activation code becomes a Feature's Id, the value that GetPrintText sorts on.
        For Each ActivationCode As Integer In ActivationCodes
            m_Features.Add(New Feature(My.Resources.MissingLicenseName, ActivationCode))
        Next

        If Not aNames Is Nothing Then
            For i As Integer = 0 To ActivationCodes.Count - 1
                ' Guards against a name list shorter than the code list.
                If i <= aNames.Count - 1 Then
                    m_Features(i).Name = CStr(aNames(i))
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Builds the file name from SerialNumber and ActivationId and writes GetPrintText into that
    ''' file. For example, folder Reports, serial 1234 and activation 56 give Reports\1234_56.txt.
    ''' The full path is returned.
    ''' </summary>
    Friend Function WriteLicenseDetailsFile(ByVal Folder As String) As String
        ' Mid reads the last character, so a separator is added only when it is missing; "Reports"
        ' and "Reports\" both become "Reports\". An empty Folder makes Mid throw, because its
        ' start position would be 0.
        If Mid(Folder, Folder.Length, 1) <> "\" Then
            Folder &= "\"
        End If
        Dim FileName As String
        FileName = Folder & Me.SerialNumber & "_" & Me.ActivationId & ".txt"

        Utilities.WriteTextFile(FileName, GetPrintText, False)

        Return FileName
    End Function

    ''' <summary>
    ''' Lays the values out in the same four groups as the grid categories, with resource labels and
    ''' one indented "label: value" line each, followed by the feature list.
    ''' </summary>
    Friend Function GetPrintText() As String
        Dim s As New StringBuilder

        s.AppendLine("********** " & Me.SerialNumber & "_" & Me.ActivationId & " **********")

        s.AppendLine(My.Resources.propertycategory_company)
        s.AppendLine("     " & My.Resources.property_companyname_displayname & ": " & Me.CompanyName)
        s.AppendLine("     " & My.Resources.property_companyaddress1_displayname & ": " & Me.CompanyAddress1)
        s.AppendLine("     " & My.Resources.property_companyaddress2_displayname & ": " & Me.CompanyAddress2)
        s.AppendLine("     " & My.Resources.property_companycity_displayname & ": " & Me.CompanyCity)
        s.AppendLine("     " & My.Resources.property_companystateregion_displayname & ": " & Me.CompanyStateRegion)
        s.AppendLine("     " & My.Resources.property_companycountry_displayname & ": " & Me.CompanyCountry)
        s.AppendLine("     " & My.Resources.property_companypostalcode_displayname & ": " & Me.CompanyPostalCode)
        s.AppendLine("     " & My.Resources.property_customercode_displayname & ": " & Me.CustomerCode)

        s.AppendLine(My.Resources.propertycategory_general)
        s.AppendLine("     " & My.Resources.property_displayname_displayname & ": " & Me.DisplayName)
        s.AppendLine("     " & My.Resources.property_product_displayname & ": " & Me.Product)
        s.AppendLine("     " & My.Resources.property_serialnumber_displayname & ": " & Me.SerialNumber)
        s.AppendLine("     " & My.Resources.property_activationid_displayname & ": " & Me.ActivationId)
        s.AppendLine("     " & My.Resources.property_status_displayname & ": " & Me.Status.ToString)
        s.AppendLine("     " & My.Resources.property_clientid_displayname & ": " & Me.ClientId)

        s.AppendLine(My.Resources.propertycategory_licensedetails)
        s.AppendLine("     " & My.Resources.property_lockcode_displayname & ": " & Me.LockCode)
        s.AppendLine("     " & My.Resources.property_expirationdate_displayname & ": " & Me.ExpirationDate)
        s.AppendLine("     " & My.Resources.property_smcexpirationdate_displayname & ": " & Me.SmcExpirationDate)
        s.AppendLine("     " & My.Resources.property_borrowable_displayname & ": " & Me.Borrowable.ToString)
        s.AppendLine("     " & My.Resources.property_leaseexpirationdate_displayname & ": " & Me.LeaseExpirationDate)
        s.AppendLine("     " & My.Resources.property_licensetype_displayname & ": " & Me.LicenseType.ToString)
        s.AppendLine("     " & My.Resources.property_locktype_displayname & ": " & Me.LockType.ToString)
        s.AppendLine("     " & My.Resources.property_oem_displayname & ": " & Me.OEM)

        s.AppendLine(My.Resources.propertycategory_misc)
        s.AppendLine("     " & My.Resources.property_filepath_displayname & ": " & Me.FilePath)
        s.AppendLine("     " & My.Resources.property_comments_displayname & ": " & Me.Comments)

        s.AppendLine(My.Resources.property_features_displayname)

        ' The two loops print features in ascending Id order by scanning for Ids 1 through Count,
        ' so only Ids in that range appear. Ids {3, 1, 2} print 1, 2, 3, while Ids {1, 7} with
        ' Count 2 print only 1; features that share an Id all print.
        Dim l As New List(Of Feature)
        Dim f As Feature
        Dim i As Integer
        For i = 1 To Me.Features.Count
            For Each f In Me.Features
                If f.Id = i Then l.Add(f)
            Next
        Next
        For Each f In l
            s.AppendLine("     " & f.Id & "-" & f.Name)
        Next

        Return s.ToString
    End Function

    ''' <summary>
    ''' Returns True when the file is missing, or when opening it throws, for example because it is
    ''' held elsewhere or access is denied, or when the stream lacks write access. Only a writable
    ''' open yields False, and that stream is closed before the method returns.
    ''' </summary>
    Friend Function LicenseFileLocked() As Boolean
        'Validate FilePath;
        If Not System.IO.File.Exists(FilePath) Then Return True
        'Test Lock
        Dim fs As IO.FileStream
        Try
            fs = New IO.FileStream(FilePath, IO.FileMode.Open)
        Catch ex As Exception
            Return True
        End Try
        LicenseFileLocked = Not fs.CanWrite
        fs.Close()
    End Function

    Public Overridable Function CanRename() As Boolean
        ' Local and ServerLocalHost licenses can be renamed, but ServerLocalHost is also refused
        ' when the object two Parent levels above the server reports IsServer False. Server
        ' licenses are refused. Any other server type falls out of the Select and returns the
        ' Boolean default, False.
        If Not Parent.Parent.Parent.Parent.IsServer AndAlso Parent.Parent.ServerType = Server.eServerType.ServerLocalHost Then
            Return False
        End If
        Select Case Parent.Parent.ServerType
            Case Server.eServerType.Local, Server.eServerType.ServerLocalHost
                Return True
            Case Server.eServerType.Server
                Return False
        End Select

    End Function

    Friend Function IsBorrowedIn() As Boolean
        ' True only on a Local server, when the lease expiry differs from Date.MaxValue and the
        ' lock type is network client; licenses on any other server type never count as borrowed
        ' in.
        If Parent.Parent.ServerType = Server.eServerType.Local Then
            If DPLicenseObj.LeaseExpiryUTC <> Date.MaxValue AndAlso Me.LockType = EDrarimexLockType.eLT_NETWORK_CLIENT Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Local licenses can be deleted unless they are borrowed in. ServerLocalHost licenses can be
    ''' deleted only when the object two Parent levels above the server reports IsServer. Server
    ''' licenses never can, and an unmatched type returns the default, False.
    ''' </summary>
    Friend Function CanDelete() As Boolean

        Select Case Parent.Parent.ServerType
            Case Server.eServerType.Local
                Return Not Me.IsBorrowedIn
            Case Server.eServerType.ServerLocalHost
                If Parent.Parent.Parent.Parent.IsServer Then
                    Return True
                Else
                    Return False
                End If
            Case Server.eServerType.Server
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Collects the activation id, the owning server's address and port, the product type and the
    ''' OEM id for the license manager; the DisplayName setter passes the result to RenameLicense.
    ''' </summary>
    Friend Function GetLicenseRequestInfo() As CDrarimexSecLicenseRequest
        GetLicenseRequestInfo = New CDrarimexSecLicenseRequest
        With GetLicenseRequestInfo
            .ActivationId = Me.ActivationId
            .Address = Parent.Parent.Address
            .Port = Parent.Parent.Port
            .ProductType = ProductType
            .OemId = OEMId
        End With
    End Function

    Friend ReadOnly Property DPLicenseObj() As IDrarimexSecLicenseInfo
        Get
            Return m_DPLicenseObj
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Reads the record directly, without DisplayName's error handling, so a failing read
        ' propagates to the caller.
        Return m_DPLicenseObj.DisplayName
    End Function

    ''' <summary>
    ''' Never for local licences; otherwise only when the licence's client Id equals this machine's,
    ''' as reported by CDrarimexSecUtils.
    ''' </summary>
    Friend Function CanRelease() As Boolean

        If Parent.Parent.ServerType = Server.eServerType.Local Then Return False

        Dim ClientId As String = ""
        ClientId = SecSystem.SecClasses.CDrarimexSecUtils.ClientId
        ' String.Equals compares ordinally and is case-sensitive. If the record's ClientId is
        ' Nothing, this call throws.
        Return Me.ClientId.Equals(SecSystem.SecClasses.CDrarimexSecUtils.ClientId)
    End Function

#End Region

#Region " Public Properties "

#Region " General properties "

    ''' <summary>
    ''' Browsable(True) lists a property in the grid under its Category; Browsable(False) properties
    ''' such as ProductType stay usable from code but are hidden from the grid.
    ''' </summary>
    <Browsable(True), _
     Category("General")> _
    Public ReadOnly Property ClientId() As String
        Get
            Return m_DPLicenseObj.ClientId
        End Get
    End Property

    ''' <summary>
    ''' Hidden from the grid; it feeds ProductType in GetLicenseRequestInfo.
    ''' </summary>
    <Browsable(False), _
     Category("General")> _
    Public ReadOnly Property ProductType() As Int32
        Get
            Return m_DPLicenseObj.ProductType
        End Get
    End Property

    <Browsable(True), _
     Category("General")> _
    Public ReadOnly Property Product() As String
        Get
            Return m_DPLicenseObj.ProductName
        End Get
    End Property

    <Browsable(True), _
     Category("General")> _
    Public Overridable Property DisplayName() As String
        Get
            ' A failing read is reported to the user and yields an empty string instead of
            ' throwing, so the grid can still draw the row.
            Try
                Return DPLicenseObj.DisplayName
            Catch ex As Exception
                Utilities.ShowError(ex.Message)
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            ' The record takes the new name before the rename call, so it keeps that name even if
            ' RenameLicense fails. Errors are shown to the user, not rethrown.
            DPLicenseObj.DisplayName = value
            Try
                ' Reaches the license manager two Parent levels above the owning server and
                ' identifies the license by GetLicenseRequestInfo.
                Me.Parent.Parent.Parent.Parent.oSecLicenseMgr.RenameLicense(Me.GetLicenseRequestInfo, DPLicenseObj)
            Catch ex As Exception
                Utilities.ShowError(ex.Message)
            End Try
        End Set
    End Property

    <Category("General"), _
     Browsable(True)> _
    Public ReadOnly Property SerialNumber() As String
        Get
            Return m_DPLicenseObj.SerialNumber
        End Get
    End Property

    <Browsable(True), _
     Category("General")> _
    Public ReadOnly Property ActivationId() As Integer
        Get
            Return m_DPLicenseObj.ActivationId
        End Get
    End Property

    ''' <summary>
    ''' The enum converter controls how the status appears in the grid; GetPrintText uses the enum's
    ''' own ToString instead.
    ''' </summary>
    <TypeConverter(GetType(ELicenseStatusEnumConverter)), _
     Browsable(True), _
     Category("General")> _
    Public ReadOnly Property Status() As ELicenseStatus
        Get
            Return m_DPLicenseObj.Status
        End Get
    End Property

    <Browsable(False), _
     Category("General")> _
    Public ReadOnly Property UserName() As String
        Get
            Return m_DPLicenseObj.UserName
        End Get
    End Property

#End Region

#Region " Company Properties "

    <Browsable(True), _
     Category("Company")> _
    Public ReadOnly Property CompanyName() As String
        Get
            Return m_DPLicenseObj.CompanyName
        End Get
    End Property

    <Category("Company"), _
     Browsable(True)> _
    Public ReadOnly Property CompanyAddress1() As String
        Get
            Return m_DPLicenseObj.CompanyAddressLine1
        End Get
    End Property

    <Category("Company"), _
     Browsable(True)> _
    Public ReadOnly Property CompanyCity() As String
        Get
            Return m_DPLicenseObj.CompanyCity
        End Get
    End Property

    <Browsable(True), _
     Category("Company")> _
    Public ReadOnly Property CompanyAddress2() As String
        Get
            Return m_DPLicenseObj.CompanyAddressLine2
        End Get
    End Property

    <Browsable(True), _
     Category("Company")> _
    Public ReadOnly Property CompanyStateRegion() As String
        Get
            Return m_DPLicenseObj.CompanyState
        End Get
    End Property

    <Category("Company"), _
     Browsable(True)> _
    Public ReadOnly Property CompanyCountry() As String
        Get
            Return m_DPLicenseObj.CompanyCountry
        End Get
    End Property

    <Browsable(True), _
     Category("Company")> _
    Public ReadOnly Property CompanyPostalCode() As String
        Get
            Return m_DPLicenseObj.CompanyPostalCode
        End Get
    End Property

    <Category("Company"), _
     Browsable(True)> _
    Public ReadOnly Property CustomerCode() As String
        Get
            Return m_DPLicenseObj.CustomerCode
        End Get
    End Property

#End Region

#Region " License details properties "

    ''' <summary>
    ''' Hidden from the grid; it supplies OemId to GetLicenseRequestInfo.
    ''' </summary>
    <Browsable(False), _
     Category("License Details")> _
    Public ReadOnly Property OEMId() As Integer
        Get
            Return m_DPLicenseObj.OemId
        End Get
    End Property

    <Category("License Details"), _
     Browsable(True)> _
    Public ReadOnly Property OEM() As String
        Get
            Return m_DPLicenseObj.OemName
        End Get
    End Property

    <Category("License Details"), _
     Browsable(True), _
     TypeConverter(GetType(ELicenseTypeEnumConverter))> _
    Public ReadOnly Property LicenseType() As ELicenseType
        Get
            Return m_DPLicenseObj.LicenseType
        End Get
    End Property

    <Category("License Details"), _
     Browsable(True)> _
    Public ReadOnly Property LockCode() As String
        Get
            Return m_DPLicenseObj.LockCode
        End Get
    End Property

    <Browsable(True), _
     Category("License Details")> _
    Public ReadOnly Property SmcExpirationDate() As String
        Get
            ' Any date in year 9999 is shown as the na resource text. Otherwise the long date is
            ' shown, with the EXPIRED suffix when the date is earlier than the local Date.Now.
            If m_DPLicenseObj.SmcExpiryDate.Year = 9999 Then
                Return My.Resources.na
            Else
                If m_DPLicenseObj.SmcExpiryDate < Date.Now Then
                    Return m_DPLicenseObj.SmcExpiryDate.ToLongDateString & " (" & My.Resources.EXPIRED & ")"
                Else
                    Return m_DPLicenseObj.SmcExpiryDate.ToLongDateString
                End If
            End If
        End Get
    End Property

    <Browsable(True), _
     Category("License Details")> _
    Public ReadOnly Property ExpirationDate() As String
        Get
            ' Follows the same rules as SmcExpirationDate, except that the year-9999 case returns
            ' the literal "N/A" instead of a resource string.
            If m_DPLicenseObj.ExpiryDate.Year = 9999 Then
                Return "N/A"
            Else
                If m_DPLicenseObj.ExpiryDate < Date.Now Then
                    Return m_DPLicenseObj.ExpiryDate.ToLongDateString & " (" & My.Resources.EXPIRED & ")"
                Else
                    Return m_DPLicenseObj.ExpiryDate.ToLongDateString
                End If
            End If
        End Get
    End Property

    <Category("License Details"), _
     Browsable(False)> _
    Public ReadOnly Property GlobalId() As Integer
        Get
            Return m_DPLicenseObj.GlobalId
        End Get
    End Property

    <Category("License Details"), _
     Browsable(True)> _
    Public ReadOnly Property CountryCode() As String
        Get
            Return m_DPLicenseObj.CountryCode
        End Get
    End Property

    <Browsable(True), _
     Category("License Details")> _
    Public ReadOnly Property ActivationGroupId() As Integer
        Get
            Return m_DPLicenseObj.ActivationGroupId
        End Get
    End Property

    <Browsable(True), _
     Category("License Details"), _
     TypeConverter(GetType(EDrarimexLockTypeEnumConverter))> _
    Public ReadOnly Property LockType() As EDrarimexLockType
        Get
            Return m_DPLicenseObj.LockType
        End Get
    End Property

    <Browsable(False), _
     Category("License Details")> _
    Public ReadOnly Property LicensePoolPath() As String
        Get
            Return m_DPLicenseObj.LicensePoolPath
        End Get
    End Property

    ''' <summary>
    ''' Gives the license's folder relative to the pool path. A file Pool\A\B\x.lic with pool Pool
    ''' has directory Pool\A\B, which becomes \A\B after Replace and A\B once the leading separator
    ''' is dropped. Borrowed-in licenses return the Borrowed resource text, and a Nothing or empty
    ''' pool path returns an empty string.
    ''' </summary>
    <Browsable(False), _
     Category("License Details")> _
    Public ReadOnly Property NodePath() As String
        Get
            Dim oNode As String
            If IsBorrowedIn() Then Return My.Resources.Borrowed
            oNode = System.IO.Path.GetDirectoryName(FilePath)
            If LicensePoolPath Is Nothing Then Return ""
            If LicensePoolPath.Equals("") Then Return ""
            ' Replace removes every occurrence of the pool path in the directory, not only a
            ' leading one.
            oNode = Replace(oNode, m_DPLicenseObj.LicensePoolPath, "")
            If String.Compare(Mid(oNode, 1, 1), "\") = 0 Then
                oNode = Mid(oNode, 2)
            End If
            Return oNode
        End Get
    End Property

    <Browsable(False), _
     Category("License Details")> _
    Public ReadOnly Property VersionLimit() As Integer
        Get
            Return m_DPLicenseObj.VersionLimit
        End Get
    End Property

    <Browsable(True), _
     Category("License Details")> _
    Public ReadOnly Property Borrowable() As Boolean
        Get
            Return m_DPLicenseObj.Borrowable
        End Get
    End Property

    <Category("License Details"), _
     Browsable(True)> _
    Public ReadOnly Property LeaseExpirationDate() As String
        Get
            ' Unlike the other dates, this one includes the time of day; a year of 9999 maps to
            ' the na resource text.
            Dim oDate As Date = m_DPLicenseObj.LeaseExpiryUTC
            If oDate.Year = 9999 Then Return My.Resources.na
            Return m_DPLicenseObj.LeaseExpiryUTC.ToLongDateString & " " & m_DPLicenseObj.LeaseExpiryUTC.ToLongTimeString
        End Get
    End Property

#End Region

#Region " Misc Properties "

    <Category("Misc"), _
     Browsable(True)> _
    Public ReadOnly Property FilePath() As String
        Get
            Return m_DPLicenseObj.FilePath
        End Get
    End Property

    <Browsable(True), _
     Category("Misc")> _
    Public ReadOnly Property Comments() As String
        Get
            Return m_DPLicenseObj.Comments
        End Get
    End Property

    <Browsable(False), _
     Category("Misc")> _
    Public ReadOnly Property HeartBeatInterval() As Integer
        Get
            Return m_DPLicenseObj.HeartBeatInterval
        End Get
    End Property

#End Region

#End Region

#Region " Public Properties - Complex types "

    ''' <summary>
    ''' Hidden from the grid. It returns the collection that SetFeatures filled, so callers work on
    ''' the same instance the license holds.
    ''' </summary>
    <Browsable(False), _
     TypeConverter(GetType(FeatureCollectionConverter)), _
     Editor(GetType(UITypeEditor_None), GetType(System.Drawing.Design.UITypeEditor))> _
    Public ReadOnly Property Features() As Features
        Get
            Return m_Features
        End Get
    End Property

    ''' <summary>
    ''' Set by Licenses.Add; the Parent chain that starts here must be complete before the
    ''' permission checks run.
    ''' </summary>
    Friend Property Parent() As Licenses
        Get
            Return m_Parent
        End Get
        Set(ByVal value As Licenses)
            m_Parent = value
        End Set
    End Property

#End Region

End Class
