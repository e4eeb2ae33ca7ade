Imports System.Runtime.InteropServices

''' <summary>
''' Lists the computers of a domain through the Windows network API (NetServerEnum).
''' </summary>
Friend Class NetworkManagement

    Public Enum ServerType As Integer
        SERVER = &H2
    End Enum

    ''' <summary>
    ''' Sequential Unicode layout matches the native level-100 record. That record is an integer
    ''' platform id followed by a pointer to a wide-character name, which the marshaller reads into
    ''' a String.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure SERVER_INFO_100
        Public sv100_platform_id As Integer
        Public sv100_name As String
    End Structure

    Private Const NERR_Success As Integer = 0
    ''' <summary>
    ''' Passing -1 lets the API allocate a buffer big enough for every entry, so a single call
    ''' returns them all.
    ''' </summary>
    Private Const MAX_PREFERRED_LENGTH As Integer = -1

    Private Declare Unicode Function NetServerEnum Lib "netapi32.dll" (ByVal servername As String, ByVal level As Integer, ByRef bufptr As IntPtr, ByVal prefmaxlen As Integer, ByRef entriesread As Integer, ByRef totalentries As Integer, ByVal servertype As Integer, ByVal domain As String, ByVal resume_handle As IntPtr) As Integer
    Private Declare Function NetApiBufferFree Lib "netapi32.dll" (ByVal Buffer As IntPtr) As Integer

    Private m_Domain As String

    Sub New(ByVal Domain As String)
        m_Domain = Domain
    End Sub

    ''' <summary>
    ''' The names of the domain's computers of the given type. A failing call throws with its
    ''' error code.
    ''' </summary>
    Public Function GetMachines(ByVal Domain As String, ByVal Type As ServerType) As ArrayList
        Dim machines As New ArrayList
        Dim buffer As IntPtr = IntPtr.Zero
        Dim entriesRead As Integer
        Dim totalEntries As Integer
        ' An empty Domain argument falls back to the domain given to the constructor; in VB,
        ' Nothing also compares equal to "".
        If Domain = "" Then Domain = m_Domain
        ' Level 100 asks for SERVER_INFO_100 records, and Nothing as the server name runs the
        ' enumeration on the local computer.
        Dim ret As Integer = NetServerEnum(Nothing, 100, buffer, MAX_PREFERRED_LENGTH, entriesRead, totalEntries, Type, Domain, IntPtr.Zero)
        Try
            If ret <> NERR_Success Then
                Throw New System.ComponentModel.Win32Exception(ret)
            End If
            Dim size As Integer = Marshal.SizeOf(GetType(SERVER_INFO_100))
            For i As Integer = 0 To entriesRead - 1
                ' Records lie back to back, so entry i starts i * size bytes past buffer. For
                ' example, with 16-byte records, entry 2 starts at byte 32.
                Dim info As SERVER_INFO_100 = CType(Marshal.PtrToStructure(New IntPtr(buffer.ToInt64 + i * size), GetType(SERVER_INFO_100)), SERVER_INFO_100)
                machines.Add(info.sv100_name)
            Next
        Finally
            ' The buffer is freed here even when the error above is thrown; the names were already
            ' copied into managed strings.
            If buffer <> IntPtr.Zero Then NetApiBufferFree(buffer)
        End Try
        Return machines
    End Function

End Class
