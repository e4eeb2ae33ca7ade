' Wraps Microsoft.Win32.Registry for the four hives picked by RootNode, with helpers to test write
' access, list subkeys, and read, write and delete values and keys. GetRegKeys, SetRegValue,
' DeleteValue and DeleteKey pass the key path through FixKey first. FixKey rewrites a
' "software\..." path to "software\wow6432node\..." whenever IsX64 reports True. IsX64 calls
' IsWow64Process only once and caches the answer in two shared fields. GetRegValue reads the path
' as given, and only reads the rewritten path if that finds nothing. The write and delete helpers
' catch registry exceptions and give no error.
Imports Microsoft.Win32

Namespace IxriRia
    Public Class Registry
        ''' <summary>
        ''' The values run from 1 to 4, and every Select Case below handles exactly these four. Any
        ''' other value matches no Case, so no key gets opened.
        ''' </summary>
        Public Enum RootNode
            LocalMachine = 1
            CurrentUser = 2
            CurrentConfig = 3
            ClassesRoot = 4
        End Enum
        ''' <summary>
        ''' Platform call that returns False when it fails. On success it writes the WOW64 flag into
        ''' the ByRef argument, which here is the shared cache field.
        ''' </summary>
        Private Declare Function IsWow64Process Lib "kernel32.dll" (ByVal handle As IntPtr, ByRef isWow64 As Boolean) As Boolean
        ''' <summary>
        ''' Set to False on the first read of IsX64, so the API is asked at most once for each
        ''' process.
        ''' </summary>
        Private Shared m_IsFirst As Boolean = True
        ''' <summary>
        ''' The cached answer that IsX64 returns. It stays False until the first query sets it.
        ''' </summary>
        Private Shared m_IsWow64 As Boolean = False

        ''' <summary>
        ''' Tests write access by creating a throwaway subkey "Software\AdminTest" under the chosen
        ''' hive and deleting it at once. Any exception, such as access denied, gives False. This
        ''' path does not go through FixKey.
        ''' </summary>
        Public Shared Function CanWriteKeys(ByVal Root As RootNode) As Boolean
            Try
                Select Case Root
                    Case RootNode.ClassesRoot
                        ' The new key is closed at once because only its creation matters.
                        ' DeleteSubKey then removes it so the test leaves no key behind.
                        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Software\AdminTest").Close()
                        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKey("Software\AdminTest")
                    Case RootNode.CurrentConfig
                        Microsoft.Win32.Registry.CurrentConfig.CreateSubKey("Software\AdminTest").Close()
                        Microsoft.Win32.Registry.CurrentConfig.DeleteSubKey("Software\AdminTest")
                    Case RootNode.CurrentUser
                        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AdminTest").Close()
                        Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("Software\AdminTest")
                    Case RootNode.LocalMachine
                        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AdminTest").Close()
                        Microsoft.Win32.Registry.LocalMachine.DeleteSubKey("Software\AdminTest")
                End Select
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Computed on first use. m_IsFirst is cleared before the call, so a failed call is never
        ''' repeated. Every later read returns the cached field.
        ''' </summary>
        Public Shared ReadOnly Property IsX64() As Boolean
            Get
                If m_IsFirst Then
                    m_IsFirst = False


                    ' The handle of the current process is what IsWow64Process inspects. The
                    ' Process object is disposed once the answer is stored.
                    Dim proc As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()

                    ' If the API call fails, the user sees one error box and the result stays
                    ' False for the rest of the process. Outside Windows there is no WOW64 and no
                    ' kernel32 to ask, so the result stays False.
                    If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Not IsWow64Process(proc.Handle, m_IsWow64) Then
                        System.Windows.Forms.MessageBox.Show("Failed to Run IsWow64Process API call", System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                        m_IsWow64 = False
                    End If
                    proc.Dispose()
                End If
                Return m_IsWow64

            End Get
        End Property
        ''' <summary>
        ''' A key that starts with "software\" in any case gets the wow6432node form when IsX64 is
        ''' True. Every other key comes back unchanged, and that includes Nothing, which the Nothing
        ''' checks in the delete helpers depend on.
        ''' </summary>
        Public Shared Function FixKey(ByVal KeyName As String) As String
            ' Correct Calls to non-Redirected/ Reflected Keys.
            Dim bCorrect As Boolean = False

            Try
                ' Nine characters is the length of "software\". If an exception occurs here,
                ' bCorrect stays False and the key is returned unchanged.
                If LCase(Mid$(KeyName, 1, 9)) = "software\" Then
                    bCorrect = True
                End If
            Catch ex As Exception
            End Try

            If bCorrect AndAlso IsX64 Then
                ' The rewrite is skipped when "wow6432node" already appears anywhere in the key.
                ' Because of this, applying FixKey twice gives the same result as applying it
                ' once.
                If InStr(LCase(KeyName), "wow6432node") = 0 Then
                    ' Mid$ from position 10 drops exactly the nine-character prefix, and the
                    ' prefix is then rebuilt in lower case. For example, "Software\Vendor\App"
                    ' becomes "software\wow6432node\Vendor\App".
                    KeyName = Mid$(KeyName, 10)
                    KeyName = "software\wow6432node\" + KeyName
                End If
            End If

            Return KeyName
        End Function
        ''' <summary>
        ''' Lists only the direct children of the key after FixKey. A missing key or an unmatched
        ''' root gives an empty list, never Nothing.
        ''' </summary>
        Public Shared Function GetRegKeys(ByVal Root As RootNode, ByVal KeyName As String) As List(Of String)
            ' Returns a list of subkeys present under a specific key.
            Dim InKeys As List(Of String)
            Dim CurKey As RegistryKey = Nothing
            Dim KeyS As String
            Dim NewKeyS As String
            KeyS = FixKey(KeyName)
            InKeys = New List(Of String)
            Select Case Root
                Case RootNode.ClassesRoot
                    CurKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyS)
                Case RootNode.CurrentConfig
                    CurKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(KeyS)
                Case RootNode.CurrentUser
                    CurKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyS)
                Case RootNode.LocalMachine
                    CurKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyS)
            End Select
            If CurKey Is Nothing Then
                Return InKeys
            End If

            ' The names are copied into a new list, so the caller keeps no tie to the RegistryKey,
            ' which is closed right after.
            For Each NewKeyS In CurKey.GetSubKeyNames()
                InKeys.Add(NewKeyS)
            Next
            CurKey.Close()

            Return InKeys
        End Function
        ''' <summary>
        ''' Returns the object from GetValue as it comes, with no type conversion. RetDefault is
        ''' used only when both lookups give Nothing. A stored 0 or empty string therefore comes
        ''' back as is.
        ''' </summary>
        Public Shared Function GetRegValue(ByVal Root As RootNode, ByVal KeyName As String, ByVal ValueName As String, ByVal RetDefault As Object) As Object
            ' Returns the value of an item in the registry.
            Dim CurKey As RegistryKey = Nothing
            Dim RetVal As Object = Nothing

            ' We try the key as given first.

            Select Case Root
                Case RootNode.ClassesRoot
                    CurKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyName)
                Case RootNode.CurrentConfig
                    CurKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(KeyName)
                Case RootNode.CurrentUser
                    CurKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyName)
                Case RootNode.LocalMachine
                    CurKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName)
            End Select
            If Not (CurKey Is Nothing) Then
                Try
                    RetVal = CurKey.GetValue(ValueName)
                Catch ex As System.Exception
                Finally
                    CurKey.Close()
                    CurKey = Nothing
                End Try
            End If

            ' No value? Try again with the redirected key.
            If RetVal Is Nothing Then
                ' If FixKey leaves the key unchanged (IsX64 is False, or the key has no
                ' "software\" prefix), this second pass opens the same key again and gets the same
                ' result.
                KeyName = FixKey(KeyName)
                ' Try again
                Select Case Root
                    Case RootNode.ClassesRoot
                        CurKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyName)
                    Case RootNode.CurrentConfig
                        CurKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(KeyName)
                    Case RootNode.CurrentUser
                        CurKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyName)
                    Case RootNode.LocalMachine
                        CurKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName)
                End Select
                If Not (CurKey Is Nothing) Then
                    Try
                        RetVal = CurKey.GetValue(ValueName)
                    Catch ex As System.Exception
                    Finally
                        CurKey.Close()
                        CurKey = Nothing
                    End Try
                End If
            End If
            If RetVal Is Nothing Then
                RetVal = RetDefault
            End If
            Return RetVal
        End Function
        ''' <summary>
        ''' CreateSubKey creates any missing part of the path, so writing never needs the key to
        ''' exist first. A Nothing value leaves before the registry is touched, and a failed
        ''' SetValue is ignored.
        ''' </summary>
        Public Shared Sub SetRegValue(ByVal Root As RootNode, ByVal KeyName As String, ByVal ValueName As String, ByVal Value As Object)
            ' Writes a value to the registry
            Dim CurKey As RegistryKey
            Dim ex As Exception

            KeyName = FixKey(KeyName)


            If Value Is Nothing Then Exit Sub
            ' Take care of booleans, convert to integer

            If Value.GetType.Equals(GetType(Boolean)) Then
                ' In VB, CInt(True) is -1, so Abs stores True as 1 and False as 0, both as
                ' integers.
                Value = Math.Abs(CInt(Value))
            End If
            If Value.GetType.Equals(GetType(System.Drawing.Color)) Then
                ' A Color is stored as its Win32 integer form. GetRegValue later returns that
                ' Integer, not a Color.
                Value = System.Drawing.ColorTranslator.ToWin32(CType(Value, Drawing.Color))
            End If

            CurKey = Nothing
            Select Case Root
                Case RootNode.ClassesRoot
                    CurKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(KeyName)
                Case RootNode.CurrentConfig
                    CurKey = Microsoft.Win32.Registry.CurrentConfig.CreateSubKey(KeyName)
                Case RootNode.CurrentUser
                    CurKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(KeyName)
                Case RootNode.LocalMachine
                    CurKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(KeyName)
            End Select

            If Not (CurKey Is Nothing) Then
                Try
                    CurKey.SetValue(ValueName, Value)
                Catch ex
                Finally
                    CurKey.Close()
                    CurKey = Nothing
                End Try
            End If
        End Sub
        ''' <summary>
        ''' Walks the tree depth first and adds each subkey before its own children. RootKey itself
        ''' is not added. Each key is opened read-only and left open, so the caller must close every
        ''' RegistryKey in the list. SubKeys is ByRef so that a Nothing list can be created here and
        ''' handed back.
        ''' </summary>
        Public Shared Sub EnumSubKeyNames(ByVal RootKey As RegistryKey, ByRef SubKeys As ArrayList)
            ' Give it a SubKey, it will guarantee you that they are all contained in the object SubKeys
            Dim keyname As String
            Dim SubKey As RegistryKey
            Dim SubNames() As String

            If SubKeys Is Nothing Then
                SubKeys = New ArrayList
            End If

            SubNames = RootKey.GetSubKeyNames()
            For Each keyname In SubNames
                ' Open Subkey, and add it.
                SubKey = RootKey.OpenSubKey(keyname)
                ' A subkey that OpenSubKey returns Nothing for, for example one removed after
                ' GetSubKeyNames ran, is skipped together with everything below it.
                If SubKey Is Nothing Then Continue For
                SubKeys.Add(SubKey)

                ' Keep doing this until no more subkeys exists.
                EnumSubKeyNames(SubKey, SubKeys)
            Next
        End Sub
        ''' <summary>
        ''' The key is opened for writing only if it exists; a missing key or value is ignored.
        ''' </summary>
        Public Shared Sub DeleteValue(ByVal Root As RootNode, ByVal KeyName As String, ByVal ValueName As String)
            Dim CurKey As RegistryKey = Nothing

            KeyName = FixKey(KeyName)

            ' FixKey returns a Nothing key unchanged, so this check stops it before OpenSubKey is
            ' called.
            If KeyName Is Nothing Then Exit Sub
            Select Case Root
                Case RootNode.ClassesRoot
                    ' The True argument asks for write access, which DeleteValue needs.
                    CurKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyName, True)
                Case RootNode.CurrentConfig
                    CurKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(KeyName, True)
                Case RootNode.CurrentUser
                    CurKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyName, True)
                Case RootNode.LocalMachine
                    CurKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName, True)
            End Select
            If Not (CurKey Is Nothing) Then
                Try
                    ' DeleteValue with only a name throws when the value does not exist. The empty
                    ' Catch is what makes a missing value a no-op.
                    CurKey.DeleteValue(ValueName)
                Catch ex As Exception
                Finally
                    CurKey.Close()
                    CurKey = Nothing
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Removes only a key that has no subkeys. DeleteSubKey throws for a missing key and for a
        ''' key with children, and the empty Catch turns both into a silent no-op.
        ''' </summary>
        Public Shared Sub DeleteKey(ByVal Root As RootNode, ByVal KeyName As String)
            KeyName = FixKey(KeyName)
            If KeyName Is Nothing Then Exit Sub
            Try
                Select Case Root
                    Case RootNode.ClassesRoot
                        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKey(KeyName)
                    Case RootNode.CurrentConfig
                        Microsoft.Win32.Registry.CurrentConfig.DeleteSubKey(KeyName)
                    Case RootNode.CurrentUser
                        Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(KeyName)
                    Case RootNode.LocalMachine
                        Microsoft.Win32.Registry.LocalMachine.DeleteSubKey(KeyName)
                End Select
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Converts a string containing a registry root node name to a <see cref="RootNode"/>.  The string should not contain any path information other than the root node (i.e. HKEY_LOCAL_MACHINE).
        ''' </summary>
        ''' <param name="Node">String containing the path information of registry node to check.</param>
        ''' <returns>Appropriate <see cref="RootNode"/>.</returns>
        Public Shared Function RootNodeFromString(ByVal Node As String) As RootNode
            ' Both sides are upper-cased, so "hkey_local_machine" also matches. A string that
            ' matches no Case falls off the end and returns RootNode's default of 0, which belongs
            ' to no named member.
            Select Case UCase(Node)
                Case UCase("HKEY_CLASSES_ROOT")
                    Return RootNode.ClassesRoot
                Case UCase("HKEY_CURRENT_CONFIG")
                    Return RootNode.CurrentConfig
                Case UCase("HKEY_LOCAL_MACHINE")
                    Return RootNode.LocalMachine
                Case UCase("HKEY_CURRENT_USER")
                    Return RootNode.CurrentUser
            End Select
        End Function
    End Class
End Namespace
