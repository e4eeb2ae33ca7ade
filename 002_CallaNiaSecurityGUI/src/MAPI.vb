Imports System.Runtime.InteropServices

''' <summary>
''' Sends mail through the system's Simple MAPI mail client (MAPISendMail), which shows its own
''' compose window. A failing call throws with its MAPI error code.
''' </summary>
Friend Class MAPI

    ''' <summary>
    ''' The field order and types must match Simple MAPI's MapiMessage layout exactly. Because this
    ''' is a class, passing it ByVal to MAPISendMail hands over a pointer to the marshalled struct.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Private Class MapiMessage
        Public reserved As Integer
        Public subject As String
        Public noteText As String
        Public messageType As String
        Public dateReceived As String
        Public conversationID As String
        Public flags As Integer
        Public originator As IntPtr
        Public recipCount As Integer
        Public recips As IntPtr
        Public fileCount As Integer
        Public files As IntPtr
    End Class

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Private Class MapiRecipDesc
        Public reserved As Integer
        Public recipClass As Integer
        Public name As String
        Public address As String
        Public eIDSize As Integer
        Public entryID As IntPtr
    End Class

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Private Class MapiFileDesc
        Public reserved As Integer
        Public flags As Integer
        Public position As Integer
        Public path As String
        Public name As String
        Public type As IntPtr
    End Class

    ''' <summary>
    ''' MAPI_TO marks each recipient as a To recipient.
    ''' </summary>
    Private Const MAPI_TO As Integer = 1
    ''' <summary>
    ''' MAPI_LOGON_UI lets the mail client prompt for a logon. MAPI_DIALOG makes it show its compose
    ''' window instead of sending straight away.
    ''' </summary>
    Private Const MAPI_LOGON_UI As Integer = &H1
    Private Const MAPI_DIALOG As Integer = &H8
    Private Const SUCCESS_SUCCESS As Integer = 0
    ''' <summary>
    ''' A user cancelling the compose window is reported as MAPI_USER_ABORT, and the code does not
    ''' treat that as a failure.
    ''' </summary>
    Private Const MAPI_USER_ABORT As Integer = 1

    Private Declare Ansi Function MAPISendMail Lib "MAPI32.DLL" (ByVal session As IntPtr, ByVal hwnd As IntPtr, ByVal message As MapiMessage, ByVal flags As Integer, ByVal reserved As Integer) As Integer

    ''' <summary>
    ''' Recipients and attachments build up over calls and are never cleared here, so a second send
    ''' reuses everything added before.
    ''' </summary>
    Private m_Recipients As New List(Of MapiRecipDesc)
    Private m_Attachments As New List(Of String)

    Public Sub AddRecipientTo(ByVal Email As String)
        Dim r As New MapiRecipDesc
        r.recipClass = MAPI_TO
        r.name = Email
        ' The display name is the bare address, while the address itself carries the SMTP: prefix.
        r.address = "SMTP:" & Email
        m_Recipients.Add(r)
    End Sub

    Public Sub AddAttachment(ByVal FilePath As String)
        m_Attachments.Add(FilePath)
    End Sub

    ''' <summary>
    ''' Opens the mail client's compose window with the recipients, attachments, subject and body.
    ''' </summary>
    Public Sub SendMailPopup(ByVal Subject As String, ByVal Body As String)
        Dim msg As New MapiMessage
        msg.subject = Subject
        msg.noteText = Body
        ' Every unmanaged block is recorded here so that Finally frees it, even when marshalling
        ' or sending throws.
        Dim allocated As New List(Of IntPtr)
        Try
            msg.recipCount = m_Recipients.Count
            msg.recips = ToArray(m_Recipients, allocated)
            Dim files As New List(Of MapiFileDesc)
            For Each sPath As String In m_Attachments
                Dim f As New MapiFileDesc
                ' A position of -1 means the attachment is not placed at any point in the body
                ' text.
                f.position = -1
                f.path = sPath
                f.name = System.IO.Path.GetFileName(sPath)
                files.Add(f)
            Next
            msg.fileCount = files.Count
            msg.files = ToArray(files, allocated)
            ' The call passes no session and no parent window handle.
            Dim ret As Integer = MAPISendMail(IntPtr.Zero, IntPtr.Zero, msg, MAPI_LOGON_UI Or MAPI_DIALOG, 0)
            If ret <> SUCCESS_SUCCESS AndAlso ret <> MAPI_USER_ABORT Then
                Throw New Exception("MAPISendMail failed with error " & ret.ToString)
            End If
        Finally
            For Each p As IntPtr In allocated
                Marshal.FreeHGlobal(p)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Lays the items out one after another in unmanaged memory; Nothing for an empty list.
    ''' </summary>
    Private Function ToArray(Of T)(ByVal Items As List(Of T), ByVal Allocated As List(Of IntPtr)) As IntPtr
        ' An empty list gives a null pointer, so recipCount or fileCount stays 0 alongside it.
        If Items.Count = 0 Then Return IntPtr.Zero
        Dim size As Integer = Marshal.SizeOf(GetType(T))
        Dim p As IntPtr = Marshal.AllocHGlobal(size * Items.Count)
        Allocated.Add(p)
        For i As Integer = 0 To Items.Count - 1
            ' Each item is written at an offset of i times the struct size. For example, three
            ' recipients of size s fill one block of 3*s bytes, starting at offsets 0, s and 2*s.
            Marshal.StructureToPtr(Items(i), New IntPtr(p.ToInt64 + i * size), False)
        Next
        Return p
    End Function

End Class
