' Shared helpers for the license GUI: lock-type descriptions, XML escaping, OEM and product names
' read from a per-OEM text file, and requests to the licensing web service. Activation posts an
' XML document built by UrlGetActivationXMLFile through GetWebXMLResponse. GetWebXMLResponse first
' checks DNS resolution via IsValidConnection and installs ValidateCertificate as the process-wide
' certificate callback. The query-string path in UrlRequestXMLFile instead downloads by GET and
' stores the reply in TEMP via WriteTextFile. The remaining helpers start Notepad or Explorer,
' read text files, and show message boxes captioned with the application name.
Imports System.Collections.Specialized
Imports System.Text
Imports System.IO
Imports Microsoft.Win32
Imports System.Net
Imports System.Web
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security

Friend Class Utilities
    ''' <summary>
    ''' Maps a numeric lock type to its localized description. The values 1 to 8, 11 and 12 have
    ''' their own text. Any other value, including 9, 10, 0 and negatives, gives LockTypeUnknown;
    ''' for example 11 returns LockType11 and 9 returns LockTypeUnknown.
    ''' </summary>
    Public Shared Function GetLockTypeDescription(ByVal Locktype As Integer) As String
        Select Case (Locktype)
            Case 1
                Return My.Resources.LockType1

            Case 2
                Return My.Resources.LockType2

            Case 3
                Return My.Resources.LockType3

            Case 4
                Return My.Resources.LockType4

            Case 5
                Return My.Resources.LockType5

            Case 6
                Return My.Resources.LockType6

            Case 7
                Return My.Resources.LockType7

            Case 8
                Return My.Resources.LockType8

            Case 11
                Return My.Resources.LockType11

            Case 12
                Return My.Resources.LockType12

            Case Else
                Return My.Resources.LockTypeUnknown

        End Select


    End Function


    ''' <summary>
    ''' Escapes the five XML special characters so caller text can sit in element content. The
    ''' ampersand is replaced first; otherwise the ampersands added by the later replacements would
    ''' be escaped again, turning &lt; into &amp;amp;lt;. Null or empty input is returned unchanged.
    ''' </summary>
    Public Shared Function EncodeXml(ByVal s As String) As String

        Dim sOut As String = s

        If Not String.IsNullOrEmpty(sOut) Then
            sOut = sOut.Replace("&", "&amp;")
            sOut = sOut.Replace("<", "&lt;")
            sOut = sOut.Replace(">", "&gt;")
            sOut = sOut.Replace(ControlChars.Quote, "&quot;")
            sOut = sOut.Replace("'", "&apos;")
        End If

        Return sOut

    End Function

    ''' <summary>
    ''' Builds the dictionary path as &lt;InstallPath&gt;\OEM\&lt;OEMId&gt;-&lt;ProductType&gt;.txt,
    ''' with the install path read from a local-machine registry value. For example, OEMId 3 and
    ''' ProductType 7 give ...\OEM\3-7.txt.
    ''' </summary>
    Friend Shared Function DictionaryFilePath(ByVal OEMId As Integer, ByVal ProductType As Integer) As String

        Dim installPath As String = CallaNia.SecurityGUI.IxriRia.Registry.GetRegValue(CallaNia.SecurityGUI.IxriRia.Registry.RootNode.LocalMachine, "SOFTWARE\CallaNia\LicenseManager\Common", "InstallPath", "")


        Return installPath & "\OEM\" & CStr(OEMId) & "-" & CStr(ProductType) & ".txt"

    End Function


    ''' <summary>
    ''' Fills OEM and Product from the OEMID|value and PRODUCT|value lines of the dictionary file.
    ''' When the file does not exist, both ByRef arguments are left as the caller passed them. Blank
    ''' lines and lines starting with // are skipped.
    ''' </summary>
    Public Shared Sub SetOEMInfo(ByVal OEMId As Integer, ByVal ProductType As Integer, ByRef OEM As String, ByRef Product As String)

        Dim sFile As String = DictionaryFilePath(OEMId, ProductType)

        If File.Exists(sFile) Then

            Dim clsLines As StringCollection = GetTextFileLines(sFile)
            For Each sLine As String In clsLines

                sLine = Trim(sLine)
                If sLine = "" Then Continue For
                If Mid(sLine, 1, 2).Equals("//") Then Continue For

                ' The first |-separated field is the key and the second is the value; the value is
                ' taken verbatim, without its own trim.
                Dim _props() As String = Split(sLine, "|")

                ' read the token id out 

                Dim id As New Integer
                id = -1
                Dim val As String = ""

                Try
                    Dim x As Char = CChar(Trim(_props(0)).Chars(0))

                    If x >= "0" And x <= "9" Or x = "-" Or x = "+" Then
                        id = CInt(_props(0))
                        val = _props(1)
                    End If

                Catch ex As Exception
                    ' do nothing
                End Try


                If _props.Length > 0 Then

                    ' Only the key is upper-cased for the comparison, so OEMID, oemid and OemId
                    ' all match.
                    If UCase(_props(0)).Equals("OEMID") Then
                        OEM = _props(1)
                    End If
                    If UCase(_props(0)).Equals("PRODUCT") Then
                        Product = _props(1)
                    End If

                End If

                ' Once both outputs are non-empty, the remaining lines are ignored. Before that
                ' point, a repeated key overwrites the earlier value.
                If OEM <> "" AndAlso Product <> "" Then Exit Sub

            Next

        End If

    End Sub


    ''' <summary>
    ''' Reverses EncodeXml. &amp;amp; is decoded last so that text such as &amp;amp;lt; becomes the
    ''' literal &amp;lt; rather than being decoded twice into &lt;.
    ''' </summary>
    Public Shared Function DecodeXml(ByVal s As String) As String

        Dim sOut As String = s

        If Not String.IsNullOrEmpty(sOut) Then
            sOut = sOut.Replace("&apos;", "'")
            sOut = sOut.Replace("&quot;", ControlChars.Quote)
            sOut = sOut.Replace("&gt;", ">")
            sOut = sOut.Replace("&lt;", "<")
            sOut = sOut.Replace("&amp;", "&")
        End If

        Return sOut

    End Function

    ''' <summary>
    ''' Reports whether any response comes back from the configured ConnectionCheckUrl. WebRequest
    ''' raises HTTP error statuses as WebException, so those also give False. The Uri is built
    ''' outside the Try, so a malformed setting throws to the caller.
    ''' </summary>
    Public Shared Function ConnectionAvailable() As Boolean

        Dim objUrl As New System.Uri(My.Settings.ConnectionCheckUrl)
        Dim objWebReq As System.Net.WebRequest
        objWebReq = System.Net.WebRequest.Create(objUrl)
        Dim objResp As System.Net.WebResponse
        Try
            objResp = objWebReq.GetResponse

            objResp.Close()
            objWebReq = Nothing
            Return True
        Catch ex As Exception
            objWebReq = Nothing
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Builds the GetLicenseFile document with the four identifiers escaped by EncodeXml, then
    ''' posts it. Returns the reply XML, or an empty string with serror set when GetWebXMLResponse
    ''' reports a failure.
    ''' </summary>
    Public Shared Function UrlGetActivationXMLFile(ByVal SerialNumber As String, ByVal CustomerCode As String, ByVal Macid As String, ByVal MachineId As String, ByRef serror As String) As String

        Dim s As New StringBuilder

        s.AppendLine("<?xml version=""1.0"" encoding=""utf-8"" standalone=""yes""?>")
        s.AppendLine("<GetLicenseFile>")
        s.AppendLine("<CustomerCode>" & EncodeXml(CustomerCode) & "</CustomerCode>")
        s.AppendLine("<LicenseSerialNumber>" & EncodeXml(SerialNumber) & "</LicenseSerialNumber>")
        s.AppendLine("<MacID>" & EncodeXml(Macid) & "</MacID>")
        s.AppendLine("<MachineID>" & EncodeXml(MachineId) & "</MachineID>")
        s.AppendLine("</GetLicenseFile>")

        Dim sXml As String = ""
        GetWebXMLResponse(s.ToString(), sXml, serror)

        Return sXml

    End Function

    ''' <summary>
    ''' Posts InputXML to WebClientUrl and returns the response body decoded as UTF-8, also storing
    ''' it in ReturnXML. A failed DNS check or a failed GetResponse sets sError and returns an empty
    ''' string instead of throwing, so callers must test sError.
    ''' </summary>
    Public Shared Function GetWebXMLResponse(InputXML As String, ByRef ReturnXML As String, ByRef sError As String) As String

        If IsValidConnection() = False Then

            sError = My.Resources.FailureToConnectToDPWebSite & vbCrLf & vbCrLf & My.Resources.PleaseEnsureValidInternetConnection
            Return ""

        End If

        ReturnXML = ""

        Dim sResponseXml As New StringBuilder


        ' ServicePointManager's callback is process-wide, so it also applies to every later HTTPS
        ' request the process makes.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate
        Dim req As HttpWebRequest = WebRequest.Create(My.Settings.WebClientUrl)
        req.Method = "POST"
        req.ContentType = "Text/XML"
        ' ASCII encoding yields one byte per character, so the character count equals the number
        ' of bytes written.
        req.ContentLength = InputXML.Length

        Dim encoding As New System.Text.ASCIIEncoding()
        Dim bytes As Byte() = encoding.GetBytes(InputXML)

        Dim newStream As Stream = req.GetRequestStream()
        newStream.Write(bytes, 0, InputXML.Length)

        Dim oResp As HttpWebResponse = Nothing
        Try

            oResp = req.GetResponse

        Catch ex As Exception

            sError = My.Resources.ErrorProcessingWebRequest & vbCrLf & vbCrLf & ex.Message
            Return ""

        End Try

        Dim sResponseStream As Stream = oResp.GetResponseStream()

        Dim _streamreader As StreamReader = New StreamReader(sResponseStream, System.Text.Encoding.UTF8)

        ReturnXML = _streamreader.ReadToEnd()

        _streamreader.Close()

        Return ReturnXML

    End Function



    ''' <summary>
    ''' A non-empty DeActivationCode selects the deactivation action in UrlRequestXMLFile. The
    ''' result is the path of the temp file that holds the server reply.
    ''' </summary>
    Public Shared Function UrlGetDeActivationXMLFile(ByVal SerialNumber As String, ByVal LockTypeId As Integer, ByVal LockCode As String, ByVal CustomerCode As String, ByVal DeActivationCode As String) As String

        Return UrlRequestXMLFile(SerialNumber, LockTypeId, LockCode, CustomerCode, DeActivationCode)

    End Function

    ''' <summary>
    ''' Sends the request as an HTTPS GET query string and saves the UTF-8 reply as License.xml in
    ''' TEMP, returning that path. Unlike GetWebXMLResponse, failures are thrown as exceptions
    ''' carrying the resource text: no DNS resolution, a download error, or a write error.
    ''' </summary>
    Private Shared Function UrlRequestXMLFile(ByVal SerialNumber As String, ByVal LockTypeId As Integer, ByVal LockCode As String, ByVal CustomerCode As String, ByVal DeactivationCode As String) As String

        If IsValidConnection() = False Then

            Throw New System.Exception(My.Resources.FailureToConnectToDPWebSite & vbCrLf & vbCrLf & My.Resources.PleaseEnsureValidInternetConnection)

        End If

        Dim sUrl As New StringBuilder

        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate

        ' An empty DeactivationCode selects GetLicenseFile; any other value selects
        ' DeActivateLicense and appends the code. Only the customer code and the deactivation code
        ' are URL-encoded; the serial number and lock code are appended as given.
        Select Case DeactivationCode

            Case ""
                sUrl.Append("https://www.callania.com/ew/_licmgr/licmgra_inc.asp?Action=GetLicenseFile")
                sUrl.Append("&License_Key=" & SerialNumber)
                sUrl.Append("&LockTypeID=" & LockTypeId.ToString())
                sUrl.Append("&LockCode=" & LockCode)
                sUrl.Append("&CustomerCode=" & HttpUtility.UrlEncode(CustomerCode))

            Case Else
                sUrl.Append("https://www.callania.com/ew/_licmgr/licmgra_inc.asp?Action=DeActivateLicense")
                sUrl.Append("&License_Key=" & SerialNumber)
                sUrl.Append("&LockTypeID=" & LockTypeId.ToString())
                sUrl.Append("&LockCode=" & LockCode)
                sUrl.Append("&CustomerCode=" & HttpUtility.UrlEncode(CustomerCode))
                sUrl.Append("&DeActivationCode=" & HttpUtility.UrlEncode(DeactivationCode))

        End Select

        ' A copy of the request URL is saved as a shortcut in TEMP before the download.
        WriteURLShortcutToTemp(sUrl.ToString())


        Dim sResponse As String
        Try

            Dim objWebClient As New WebClient
            Dim objUTF8Encoder As New System.Text.UTF8Encoding()

            Dim aResponse As Byte() = objWebClient.DownloadData(sUrl.ToString())
            sResponse = objUTF8Encoder.GetString(aResponse)

        Catch ex As Exception

            Throw New System.Exception(My.Resources.ErrorRequestingWebData & vbCrLf & ex.Message)

        End Try


        ' TempDir already ends with a backslash, so the file name is appended directly. Because
        ' append is False, an existing License.xml is overwritten.
        Dim sLicFilename As String = TempDir() & "License.xml"

        Try
            ' String Filename, String sContents, bool append
            WriteTextFile(sLicFilename, sResponse, False)

        Catch ex As Exception
            Throw New System.Exception(My.Resources.ErrorWritingTempLicenseFile & vbCrLf & vbCrLf & sLicFilename)
        End Try

        Return sLicFilename


    End Function

    ''' <summary>
    ''' Writes the URL as an INI-style .url shortcut named DPUrlRequest.url in TEMP, replacing any
    ''' earlier one. Every write error is swallowed, so this never interrupts the request.
    ''' </summary>
    Private Shared Sub WriteURLShortcutToTemp(ByVal url As String)
        Dim sTemp As String = System.Environment.GetEnvironmentVariable("TEMP") & "\DPUrlRequest.url"

        Dim s As New StringBuilder
        s.AppendLine("[DEFAULT]")
        s.AppendLine("BASEURL=" & url)
        s.AppendLine("[InternetShortcut]")
        s.AppendLine("URL=" & url)
        s.AppendLine("IDList=")
        s.AppendLine("IconFile=https://www.callania.com/favicon.ico")
        s.AppendLine("IconIndex = 1")

        Try
            WriteTextFile(sTemp, s.ToString(), False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends a backslash to the TEMP variable. If TEMP is unset, Nothing concatenates as empty
    ''' and the result is just a backslash.
    ''' </summary>
    Public Shared Function TempDir() As String
        Return System.Environment.GetEnvironmentVariable("TEMP") & "\"
    End Function


    ''' <summary>
    ''' Writes the text as UTF-8. With append False the file is created or replaced; with append
    ''' True the text is added at the end. Exceptions from opening or writing reach the caller.
    ''' </summary>
    Public Shared Sub WriteTextFile(ByVal Filename As String, ByVal sContents As String, ByVal append As Boolean)

        Dim objFile As New StreamWriter(Filename, append, System.Text.Encoding.UTF8)

        objFile.Write(sContents)

        objFile.Close()

        objFile = Nothing


    End Sub


    ' Find out if we have a connection to the Internet.
    Public Shared Function IsValidConnection() As Boolean

        Dim result As Boolean
        Try
            ' Only DNS resolution of the service host is tested and no connection is opened. A
            ' malformed URL setting throws inside the Try, so it also yields False.
            System.Net.Dns.GetHostEntry(New System.Uri(My.Settings.WebClientUrl).Host)
            result = True

        Catch ex As Exception
            result = False

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Starts notepad.exe from the Windows directory with the file as its argument and the file's
    ''' folder as the working directory. Start failures are swallowed, and the process handle is
    ''' released at once without waiting for Notepad.
    ''' </summary>
    Public Shared Sub OpenTextFileInNotepad(ByVal Path As String)

        Dim s As String

        Try

            s = System.Environment.GetEnvironmentVariable("windir") & "\notepad.exe"

        Catch ex As Exception

            s = "c:\windows\notepad.exe"
            If Not File.Exists(s) Then
                ShowError("Cannot locate notepad.exe")
            End If
        End Try

        Dim ps As New System.Diagnostics.ProcessStartInfo
        ps.WorkingDirectory = System.IO.Path.GetDirectoryName(Path)
        ps.FileName = s
        ps.UseShellExecute = False
        ps.Arguments = Path
        ps.WindowStyle = ProcessWindowStyle.Normal
        Dim p As System.Diagnostics.Process = Nothing

        Try
            p = System.Diagnostics.Process.Start(ps)

        Catch ex As Exception

        Finally
            If p IsNot Nothing Then
                p.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same launch pattern as OpenTextFileInNotepad but runs Explorer on the folder, which
    ''' also serves as the working directory.
    ''' </summary>
    Public Shared Sub BrowseFolder(ByVal Path As String)

        Dim s As String

        Try
            s = System.Environment.GetEnvironmentVariable("windir") & "\explorer.exe"
        Catch ex As Exception

            s = "c:\windows\explorer.exe"
            If Not File.Exists(s) Then
                ShowError("Cannot locate explorer.exe")
            End If
        End Try

        Dim ps As New System.Diagnostics.ProcessStartInfo
        ps.WorkingDirectory = Path
        ps.FileName = s
        ps.UseShellExecute = False
        ps.Arguments = Path
        ps.WindowStyle = ProcessWindowStyle.Normal
        Dim p As System.Diagnostics.Process = Nothing

        Try
            p = System.Diagnostics.Process.Start(ps)

        Catch ex As Exception

        Finally
            If p IsNot Nothing Then
                p.Close()
            End If
        End Try


    End Sub


    ''' <summary>
    ''' Returns one collection entry per line, with line terminators removed. The reader decodes
    ''' with Encoding.Default unless a byte-order mark says otherwise. Peek returns -1 at end of
    ''' file, so an empty file gives an empty collection.
    ''' </summary>
    Public Shared Function GetTextFileLines(ByVal Filename As String) As StringCollection

        Dim r As StreamReader
        r = New StreamReader(Filename, System.Text.Encoding.Default) ' file to be read
        Dim sc As New StringCollection

        Do While r.Peek() >= 0
            sc.Add(r.ReadLine())
        Loop

        r.Close()
        r = Nothing
        Return sc

    End Function

    ''' <summary>
    ''' These message helpers all caption the dialog with the AppNameClient resource and differ only
    ''' in buttons and icon. ShowYesNoQuestion returns the button the user pressed.
    ''' </summary>
    Friend Shared Sub NotImplemented(ByVal Msg As String)
        MessageBox.Show("Not Implemented!" & vbCrLf & vbCrLf & Msg, My.Resources.AppNameClient, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Friend Shared Function ShowYesNoQuestion(ByVal Msg As String) As System.Windows.Forms.DialogResult
        Return MessageBox.Show(Msg, My.Resources.AppNameClient, System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    End Function
    Friend Shared Sub ShowError(ByVal Msg As String)
        MessageBox.Show(Msg, My.Resources.AppNameClient, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    Friend Shared Sub ShowInformation(ByVal Msg As String)
        MessageBox.Show(Msg, My.Resources.AppNameClient, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Returns True only when the platform's own validation reported no SSL policy errors, so the
    ''' default certificate check decides the outcome.
    ''' </summary>
    Private Shared Function ValidateCertificate(sender As Object, certificate As X509Certificate,
            chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Reads the whole file as one string with line endings kept, decoding as UTF-8 unless a
    ''' byte-order mark indicates another encoding.
    ''' </summary>
    Public Shared Function GetTextFile(ByVal Filename As String) As String

        Dim r As StreamReader
        r = New StreamReader(Filename, System.Text.Encoding.UTF8) ' file to be read
        Dim sRet As String = r.ReadToEnd()

        r.Close()
        r = Nothing
        Return sRet

    End Function


End Class
