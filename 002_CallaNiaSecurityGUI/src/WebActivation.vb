' Runs license activation and deactivation against the licensing web service for one set of
' identifiers held in the instance. Callers set the identifiers through the properties, then call
' ActivateLicenses or DeActivateLicense. Both methods send an XML request through
' Utilities.GetWebXMLResponse and read the ErrorCode element of the reply. An empty code or ERR_0
' counts as success; any other code is raised as an exception carrying the resource text of that
' name. Activation also reads company details and saves each returned file under TEMP, recording
' the paths in LicenseFiles.
Imports System.Text
Imports System.Xml
Imports System.IO
Imports CallaNia.SecSystem

Friend Class WebActivation

    ''' <summary>
    ''' The configuration is used by GetMachineIds to reach the security system's activation
    ''' manager.
    ''' </summary>
    Sub New(ByRef Config As Configuration)
        m_config = Config
    End Sub

    ''' <summary>
    ''' Sends a DeActivateLicense document containing the customer code, serial number and
    ''' deactivation code. The lock code and lock type are checked here but not included in the
    ''' request.
    ''' </summary>
    Public Sub DeActivateLicense()

        ' Unset string fields are Nothing, which VB's = treats as equal to "", so these checks
        ' also reject values that were never assigned.
        If m_LockCode = "" Then Throw New System.Exception(My.Resources.InvalidLockCode)
        If m_SerialNumber = "" Then Throw New System.Exception(My.Resources.InvalidSerialNumber)
        If m_CustomerCode = "" Then Throw New System.Exception(My.Resources.InvalidCustomerCode)
        If m_LockType <= 0 Then Throw New System.Exception(My.Resources.InvalidLockType)
        If m_DeActivationCode = "" Then Throw New System.Exception(My.Resources.InvalidDeactivationCode)


        Dim s As New StringBuilder
        s.AppendLine("<?xml version=""1.0"" encoding=""utf-8"" standalone=""yes"" ?>")
        s.AppendLine("<DeActivateLicense>")
        s.AppendLine("<CustomerCode>" & Utilities.EncodeXml(m_CustomerCode) & "</CustomerCode>")
        s.AppendLine("<LicenseSerialNumber>" & Utilities.EncodeXml(m_SerialNumber) & "</LicenseSerialNumber>")
        s.AppendLine("<DeActivationCode>" & Utilities.EncodeXml(m_DeActivationCode) & "</DeActivationCode>")
        s.AppendLine("</DeActivateLicense>")


        Dim serror As String = ""
        Dim sRetXml As String = ""
        Try
            ' Transport failures come back in serror rather than as exceptions, so they are raised
            ' just below.
            Utilities.GetWebXMLResponse(s.ToString(), sRetXml, serror)
        Catch ex As Exception
            Throw ex
        End Try

        If serror <> "" Then
            Throw New System.Exception(serror)
        End If


        Try
            Using _xmlreader As XmlReader = XmlReader.Create(New StringReader(sRetXml))

                Try
                    ' When the reply has no ErrorCode element, the reader ends at end of document
                    ' and ReadString gives an empty code, which counts as success.
                    _xmlreader.ReadToDescendant("ErrorCode")
                    m_ErrorCode = _xmlreader.ReadString()
                Catch ex As Exception
                    Throw ex
                End Try

                If m_ErrorCode <> "" AndAlso m_ErrorCode <> "ERR_0" Then
                    Throw New System.Exception(ErrorMessage)
                End If

            End Using

        Catch ex As Exception

            ' Every failure in this block, including the error-code exception, is rethrown as a
            ' plain Exception that keeps only the message.
            Throw New System.Exception(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Copies the code of the LockType4 entry into MacId and of the LockType12 entry into
    ''' MachineId. If several entries share a type, the last one wins. A type that is absent leaves
    ''' its ByRef value untouched.
    ''' </summary>
    Public Sub GetMachineIds(ByRef MacId As String, ByRef MachineId As String)

        Dim activationMgr As SecInterfaces.IDrarimexSecActivationMgr
        activationMgr = m_config.oSecSystem.GetActivationManager
        Dim lockDataList As System.Collections.IList
        lockDataList = activationMgr.GetLockData

        For Each lockData As SecInterfaces.SLockData In lockDataList

            Select Case lockData.Type

                Case SecInterfaces.EDrarimexLockType.LockType4  ' mac id 
                    MacId = lockData.Code


                Case SecInterfaces.EDrarimexLockType.LockType12 ' machine uid
                    MachineId = lockData.Code

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Only the serial number and customer code are required; the MAC and machine ids are gathered
    ''' first and sent with them.
    ''' </summary>
    Public Sub ActivateLicenses()

        Dim MacId As String = ""
        Dim MachineId As String = ""

        GetMachineIds(MacId, MachineId)

        If m_SerialNumber = "" Then Throw New System.Exception(My.Resources.InvalidSerialNumber)
        If m_CustomerCode = "" Then Throw New System.Exception(My.Resources.InvalidCustomerCode)

        Dim serror As String = ""

        Dim sXml As String = ""


        Try
            sXml = Utilities.UrlGetActivationXMLFile(SerialNumber, CustomerCode, MacId, MachineId, serror)
        Catch ex As Exception
            Throw ex
        End Try


        If serror <> "" Then
            Throw New System.Exception(serror)
        End If


        Try
            ' The reply is read forward only: ErrorCode, then CompanyName, then CompanyAddress,
            ' then repeated FileName/FileData pairs. These elements must appear in that order, or
            ' later reads find nothing.
            Using _xmlreader As XmlReader = XmlReader.Create(New StringReader(sXml))

                Try
                    _xmlreader.ReadToDescendant("ErrorCode")
                    m_ErrorCode = _xmlreader.ReadString()
                Catch ex As Exception
                    Throw New System.Exception(ex.Message)
                End Try

                If m_ErrorCode <> "" AndAlso m_ErrorCode <> "ERR_0" Then
                    Throw New System.Exception(ErrorMessage)
                End If


                ' company name
                Try
                    _xmlreader.ReadToFollowing("CompanyName")
                    m_CompanyName = _xmlreader.ReadString()

                Catch ex As Exception

                    Throw New System.Exception(ex.Message)

                End Try

                ' company address


                Try
                    _xmlreader.ReadToFollowing("CompanyAddress")
                    m_CompanyAddress = _xmlreader.ReadString()

                Catch ex As Exception

                    Throw New System.Exception(ex.Message)

                End Try

                ' Starting from a non-empty value makes the loop run at least once. It stops when
                ' a FileName read gives an empty string, which also happens once no further
                ' FileName exists.
                Dim sKey As String = "xxx"
                Dim sFileContents As String = ""

                Do While sKey <> ""

                    Try
                        _xmlreader.ReadToFollowing("FileName")
                        sKey = _xmlreader.ReadString()

                    Catch ex As Exception

                        Throw New System.Exception(ex.Message)

                    End Try

                    Try
                        _xmlreader.ReadToFollowing("FileData")
                        sFileContents = _xmlreader.ReadString()

                    Catch ex As Exception

                        Throw New System.Exception(ex.Message)

                    End Try

                    ' A pair is saved only when both the name and the data are non-empty. A pair
                    ' with empty data is skipped without ending the loop.
                    If sKey <> "" AndAlso sFileContents <> "" Then

                        sKey = Utilities.TempDir() & sKey

                        ' The server-supplied name is joined to TEMP and must resolve inside it,
                        ' so names whose ..\ segments climb out of TEMP are rejected before
                        ' anything is written.
                        If Not IsInsideFolder(Utilities.TempDir(), sKey) Then
                            Throw New System.Exception(My.Resources.ErrorWritingTempLicenseFile & vbCrLf & vbCrLf & sKey)
                        End If

                        Utilities.WriteTextFile(sKey, sFileContents, False)

                        ' Files written before a later failure stay on disk and remain listed in
                        ' LicenseFiles.
                        LicenseFiles.Add(sKey)

                    End If


                Loop

            End Using

        Catch ex As Exception

            Throw New System.Exception(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Both paths are made absolute with GetFullPath, and the base gets a trailing separator so
    ''' that C:\Temp does not match C:\Temp2\x. The target must be strictly longer than the base, so
    ''' the folder itself is rejected, and case is ignored. Example: base C:\Temp with candidate
    ''' C:\Temp\..\a.lic resolves to C:\a.lic and returns False.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal BaseDir As String, ByVal Candidate As String) As Boolean

        Dim sBase As String = Path.GetFullPath(BaseDir)
        If Not sBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            sBase &= Path.DirectorySeparatorChar
        End If

        Dim sTarget As String = Path.GetFullPath(Candidate)

        Return sTarget.StartsWith(sBase, StringComparison.OrdinalIgnoreCase) AndAlso sTarget.Length > sBase.Length

    End Function

    ''' <summary>
    ''' Resets every string field to empty and starts a new LicenseFiles collection. m_LockType and
    ''' m_config are left as they are.
    ''' </summary>
    Private Sub Clear()

        m_LockCode = ""
        m_SerialNumber = ""
        m_CompanyName = ""
        m_CompanyAddress = ""
        m_CustomerCode = ""
        m_DeActivationCode = ""

        m_ErrorCode = ""
        m_ErrorMessage = ""
        m_LicenseFiles = New System.Collections.Specialized.StringCollection

    End Sub


    Public ReadOnly Property HasError() As Boolean
        Get

            Return (ErrorMessage <> "")

        End Get
    End Property

    Public ReadOnly Property ErrorCode() As String
        Get

            Return (m_ErrorCode)

        End Get
    End Property
    ''' <summary>
    ''' Looks up m_ErrorCode as a resource name. A missing resource, or an exception from the lookup
    ''' such as one caused by a Nothing code, gives UnknownErrorReturned.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Dim serror As String = ""
            Try
                serror = My.Resources.ResourceManager.GetString(m_ErrorCode)
            Catch ex As Exception
            End Try

            If (serror = "") Then
                serror = My.Resources.UnknownErrorReturned
            End If

            Return serror

        End Get
    End Property
    Public Property CustomerCode() As String
        Set(Value As String)
            m_CustomerCode = Value
        End Set
        Get
            Return m_CustomerCode
        End Get
    End Property
    Public Property DeActivationCode() As String
        Set(Value As String)
            m_DeActivationCode = Value
        End Set
        Get
            Return m_DeActivationCode

        End Get
    End Property
    Public ReadOnly Property CompanyName() As String
        Get
            Return m_CompanyName

        End Get
    End Property
    Public ReadOnly Property CompanyAddress() As String
        Get
            Return m_CompanyAddress

        End Get
    End Property
    Public Property LockType() As Integer
        Set(Value As Integer)
            m_LockType = Value
        End Set
        Get
            Return m_LockType
        End Get
    End Property

    Public Property LockCode() As String
        Set(Value As String)
            m_LockCode = Value
        End Set
        Get
            Return m_LockCode
        End Get
    End Property
    Public Property SerialNumber() As String
        Set(Value As String)
            m_SerialNumber = Value
        End Set
        Get
            Return m_SerialNumber
        End Get
    End Property
    ''' <summary>
    ''' The collection is created on first access, so ActivateLicenses can add to it without setup.
    ''' It keeps accumulating paths across calls.
    ''' </summary>
    Public ReadOnly Property LicenseFiles() As System.Collections.Specialized.StringCollection
        Get

            If m_LicenseFiles Is Nothing Then
                m_LicenseFiles = New System.Collections.Specialized.StringCollection
            End If

            Return m_LicenseFiles

        End Get
    End Property

    Private m_config As Configuration

    Private m_ErrorCode As String
    Private m_ErrorMessage As String
    Private m_CustomerCode As String
    Private m_DeActivationCode As String
    Private m_CompanyName As String
    Private m_CompanyAddress As String
    ''' <summary>
    ''' DeActivateLicense rejects a value of zero or below.
    ''' </summary>
    Private m_LockType As Integer
    Private m_LockCode As String
    Private m_SerialNumber As String
    Private m_LicenseFiles As System.Collections.Specialized.StringCollection

End Class
