' Wraps Microsoft.Win32.Registry for the four hives named by RootNode, swallowing most registry
' errors. Reads try the key path as given first, and if no value comes back they try again with
' FixKey's path, which inserts Wow6432node after a leading Software\ on 64-bit systems. Writes and
' deletes use only the FixKey path. GetRegValue converts stored strings and integers back into
' Size, Point, Color or numeric values according to the runtime type of the default passed in.
' SetRegValue writes Booleans as 1 or 0 and Colors as R,G,B,A strings, matching what GetRegValue
' parses.
Option Strict Off
Option Explicit On

Friend Class cRegistry

    ''' <summary>
    ''' Members start at 1, so the enum's zero value names no hive, and every Select Case below then
    ''' matches no branch.
    ''' </summary>
    Public Enum RootNode
        LocalMachine = 1
        CurrentUser
        CurrentConfig
        ClassesRoot
    End Enum


    ''' <summary>
    ''' Probes write access by creating and then removing a scratch subkey under the chosen hive;
    ''' any exception during either step, such as access denied, yields False.
    ''' </summary>
    Public Function CanWriteKeys(ByVal Root As RootNode) As Boolean
        Try
            Select Case Root
                Case RootNode.ClassesRoot
                    ' The probe key's handle is closed before DeleteSubKey removes it.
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

    Public Function IsX64() As Boolean
        Dim sVersion As String
        sVersion = System.Environment.OSVersion.Version.ToString
        ' An OS version string starting with "5.2", or any 64-bit Windows, counts as 64-bit here.
        If sVersion.StartsWith("5.2") OrElse (Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.Is64BitOperatingSystem) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only paths whose first nine characters are software\, in any case, are changed, and a path
    ''' that already contains wow6432node anywhere is returned as is. Example on a 64-bit system:
    ''' SOFTWARE\Foo\Bar becomes Software\Wow6432node\Foo\Bar, since the replacement text is
    ''' inserted literally. On other systems, or for other paths, the input comes back unchanged.
    ''' </summary>
    Public Function FixKey(ByVal KeyName As String) As String
        Dim bIsSoftwareKey As Boolean = False
        Try
            ' Mid returns whatever is there for strings shorter than nine characters, so such
            ' paths just fail the comparison.
            If LCase(Mid(KeyName, 1, 9)) = "software\" Then
                bIsSoftwareKey = True
            End If
        Catch ex As Exception
            bIsSoftwareKey = False
        End Try
        If bIsSoftwareKey Then
            If IsX64() Then
                ' Replace with wow6432node added
                If InStr(LCase(KeyName), "wow6432node") = 0 Then
                    ' Count 1 with text compare replaces the leading "Software\" only, in any case.
                    KeyName = Replace(KeyName, "Software\", "Software\Wow6432node\", 1, 1, CompareMethod.Text)
                End If
            End If
        End If
        Return KeyName
    End Function

    ''' <summary>
    ''' KeyName is ByRef, so when the first lookup finds nothing it is rewritten to the FixKey path,
    ''' and that reaches the caller's variable. The runtime type of RetDefault selects the
    ''' conversion applied to a found value. When neither path yields a value, the default is
    ''' returned without conversion. A String default such as an empty string matches no conversion
    ''' branch, so a found string comes back as read.
    ''' </summary>
    Public Function GetRegValue(ByRef Root As RootNode, ByRef KeyName As String, ByRef ValueName As String, ByRef RetDefault As Object) As Object
        Dim Key As Microsoft.Win32.RegistryKey = Nothing
        Dim RetVal As Object = Nothing

        Select Case Root
            Case RootNode.ClassesRoot
                Key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyName)
            Case RootNode.CurrentConfig
                Key = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(KeyName)
            Case RootNode.CurrentUser
                Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyName)
            Case RootNode.LocalMachine
                Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName)
        End Select

        If Not Key Is Nothing Then
            Try
                ' GetValue returns Nothing when the value name is absent, which is what sends the
                ' lookup on to the FixKey path below.
                RetVal = Key.GetValue(ValueName)
            Catch ex As Exception
            Finally
                Key.Close()
                Key = Nothing
            End Try
        End If

        If RetVal Is Nothing Then
            ' On 32-bit systems or for non-Software paths FixKey returns the same path, so this
            ' simply reads the same key a second time.
            KeyName = FixKey(KeyName)
            Select Case Root
                Case RootNode.ClassesRoot
                    Key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyName)
                Case RootNode.CurrentConfig
                    Key = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(KeyName)
                Case RootNode.CurrentUser
                    Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyName)
                Case RootNode.LocalMachine
                    Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName)
            End Select

            If Not Key Is Nothing Then
                Try
                    RetVal = Key.GetValue(ValueName)
                Catch ex As Exception
                Finally
                    Key.Close()
                    Key = Nothing
                End Try
            End If
        End If

        If RetVal Is Nothing Then
            Return RetDefault
        End If

        ' Size is parsed from its ToString form. Example: {Width=640, Height=480} is stripped of
        ' braces and labels to 640, 480, split on the comma and becomes Size(640, 480). An empty
        ' or unparsable string gives Size(0, 0), not the default.
        If RetDefault.GetType.Equals(GetType(System.Drawing.Size)) Then
            Dim sTemp As String
            Dim sTemp2() As String

            sTemp = CStr(RetVal)
            RetVal = Nothing
            If sTemp <> "" Then
                sTemp = Replace(sTemp, "{", "")
                sTemp = Replace(sTemp, "}", "")
                sTemp = Replace(sTemp, "Width=", "")
                sTemp = Replace(sTemp, "Height=", "")
                sTemp2 = Split(sTemp, ",")
                Try
                    RetVal = New System.Drawing.Size(CInt(sTemp2(0)), CInt(sTemp2(1)))
                Catch ex As Exception
                End Try
            End If
            If RetVal Is Nothing Then
                RetVal = New System.Drawing.Size(0, 0)
            End If
        End If

        ' Same scheme with X= and Y= labels, for example {X=10,Y=20} becomes Point(10, 20);
        ' failures give Point(0, 0).
        If RetDefault.GetType.Equals(GetType(System.Drawing.Point)) Then
            Dim sTemp As String
            Dim sTemp2() As String
            sTemp = CStr(RetVal)
            RetVal = Nothing
            If sTemp <> "" Then
                sTemp = Replace(sTemp, "{", "")
                sTemp = Replace(sTemp, "}", "")
                sTemp = Replace(sTemp, "X=", "")
                sTemp = Replace(sTemp, "Y=", "")
                sTemp2 = Split(sTemp, ",")
                Try
                    RetVal = New System.Drawing.Point(CInt(sTemp2(0)), CInt(sTemp2(1)))
                Catch ex As Exception
                End Try
            End If
            If RetVal Is Nothing Then
                RetVal = New System.Drawing.Point(0, 0)
            End If
        End If

        If RetDefault.GetType.Equals(GetType(System.Drawing.Color)) Then
            ' An integer is treated as a Win32 color value; once translated, RetVal is a Color and
            ' the string branch below no longer applies.
            If RetVal.GetType.Equals(GetType(Integer)) Then
                Try
                    RetVal = System.Drawing.ColorTranslator.FromWin32(CInt(RetVal))
                Catch ex As Exception
                End Try
            End If
            If RetVal.GetType.Equals(GetType(System.String)) Then
                Try
                    Dim sEntry As String
                    Dim Red As Integer
                    Dim Green As Integer
                    Dim Blue As Integer
                    Dim Alpha As Integer

                    sEntry = CStr(RetVal)
                    Red = 0
                    Green = 0
                    Blue = 0
                    Alpha = 0

                    ' InStr returns a position, so any comma makes this true; a string with no
                    ' comma is left as the raw string.
                    If InStr(sEntry, ",") Then
                        Dim Parts() As String

                        Parts = Split(sEntry, ",")
                        ' Parts are read in R,G,B,A order, and a missing or non-numeric part stops
                        ' parsing with the rest left at 0. Example: 255,128 gives red 255, green
                        ' 128, blue 0 and alpha 0, so the color is fully transparent.
                        Try
                            Red = CInt(Parts(0))
                            Green = CInt(Parts(1))
                            Blue = CInt(Parts(2))
                            Alpha = CInt(Parts(3))
                        Catch ex As Exception
                        End Try
                        ' All four components zero maps to Color.Empty instead of a transparent
                        ' black from FromArgb.
                        If Red = 0 And Green = 0 And Blue = 0 And Alpha = 0 Then
                            RetVal = Drawing.Color.Empty
                        Else
                            ' Example: "255,128,0,200" gives alpha 200, red 255, green 128, blue 0.
                            RetVal = Drawing.Color.FromArgb(Alpha, Red, Green, Blue)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        ' Final coercion to the default's Boolean or numeric type; Size, Point, Color and String
        ' defaults pass through unchanged. Booleans written by SetRegValue come back as 1 or 0,
        ' which CBool turns into True or False.
        If RetDefault.GetType.Equals(GetType(Boolean)) Then
            RetVal = CBool(RetVal)
        ElseIf RetDefault.GetType.Equals(GetType(Double)) Then
            RetVal = CDbl(RetVal)
        ElseIf RetDefault.GetType.Equals(GetType(Single)) Then
            RetVal = CSng(RetVal)
        ElseIf RetDefault.GetType.Equals(GetType(Integer)) Then
            RetVal = CInt(RetVal)
        ElseIf RetDefault.GetType.Equals(GetType(Int16)) Then
            RetVal = CShort(RetVal)
        ElseIf RetDefault.GetType.Equals(GetType(Int32)) Then
            RetVal = CInt(RetVal)
        ElseIf RetDefault.GetType.Equals(GetType(Int64)) Then
            RetVal = CLng(RetVal)
        ElseIf RetDefault.GetType.Equals(GetType(Decimal)) Then
            RetVal = CDec(RetVal)
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' KeyName is ByRef, so the caller's variable receives the FixKey path even when nothing is
    ''' written. A Nothing value returns before any key is created.
    ''' </summary>
    Public Sub SetRegValue(ByRef Root As RootNode, ByRef KeyName As String, ByRef ValueName As String, ByRef Value As Object)
        Dim Key As Microsoft.Win32.RegistryKey

        KeyName = FixKey(KeyName)

        If Value Is Nothing Then Exit Sub
        If Value.GetType.Equals(GetType(Boolean)) Then
            ' CInt(True) is -1, so Math.Abs stores True as 1 and False as 0.
            Value = Math.Abs(CInt(Value))
        End If
        If Not Value Is Nothing Then
            If Value.GetType.Equals(GetType(System.Drawing.Color)) Then
                Dim c As System.Drawing.Color = CType(Value, System.Drawing.Color)
                ' Color.Empty becomes Nothing: the key below is still created, but no value is
                ' written and any existing value stays as it was.
                If Not c.Equals(Drawing.Color.Empty) Then
                    Value = c.R.ToString & "," & c.G.ToString & "," & c.B.ToString & "," & c.A.ToString
                Else
                    Value = Nothing
                End If
            End If
        End If
        If Not Value Is Nothing Then
            If Value.GetType.Equals(GetType(Boolean)) Then
                Value = CBool(Value)
            End If
        End If

        ' CreateSubKey opens the key for writing, creating it and any missing parent keys first.
        Key = Nothing
        Select Case Root
            Case RootNode.ClassesRoot
                Key = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(KeyName)
            Case RootNode.CurrentConfig
                Key = Microsoft.Win32.Registry.CurrentConfig.CreateSubKey(KeyName)
            Case RootNode.CurrentUser
                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(KeyName)
            Case RootNode.LocalMachine
                Key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(KeyName)
        End Select

        If Not Key Is Nothing Then
            If Not Value Is Nothing Then
                Try
                    ' Errors from SetValue are swallowed, and the Finally closes the handle either
                    ' way.
                    Key.SetValue(ValueName, Value)
                Catch ex As Exception
                Finally
                    Key.Close()
                    Key = Nothing
                End Try
            Else
                Key.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recursively appends an open RegistryKey for every descendant of RootKey in pre-order, each
    ''' parent before its children; RootKey itself is not added. A subkey for which OpenSubKey
    ''' returns Nothing is skipped along with its subtree. The handles stay open, so the caller owns
    ''' them and must close them. A Nothing list is replaced by a new one, which reaches the caller
    ''' through ByRef.
    ''' </summary>
    Public Sub EnumSubKeyNames(ByVal RootKey As Microsoft.Win32.RegistryKey, ByRef SubKeys As ArrayList)
        Dim subKey As String
        Dim tmpKey As Microsoft.Win32.RegistryKey

        If SubKeys Is Nothing Then
            SubKeys = New ArrayList
        End If
        For Each subKey In RootKey.GetSubKeyNames
            tmpKey = RootKey.OpenSubKey(subKey)
            If tmpKey Is Nothing Then Continue For
            SubKeys.Add(tmpKey)
            EnumSubKeyNames(tmpKey, SubKeys)
        Next subKey
    End Sub

    ''' <summary>
    ''' Uses only the FixKey path. A missing key is left alone. A missing value throws, and that
    ''' is swallowed.
    ''' </summary>
    Public Sub DeleteValue(ByVal Root As RootNode, ByVal KeyName As String, ByVal ValueName As String)

        KeyName = FixKey(KeyName)

        Dim Key As Microsoft.Win32.RegistryKey = Nothing

        If KeyName Is Nothing Then Exit Sub

        Select Case Root
            Case RootNode.ClassesRoot
                ' The key is opened writable because DeleteValue on a read-only handle throws.
                Key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyName, True)
            Case RootNode.CurrentConfig
                Key = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(KeyName, True)
            Case RootNode.CurrentUser
                Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyName, True)
            Case RootNode.LocalMachine
                Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName, True)
        End Select

        If Not Key Is Nothing Then
            Try
                Key.DeleteValue(ValueName)
            Catch ex As Exception
            Finally
                Key.Close()
                Key = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes only a key with no subkeys and uses only the FixKey path. DeleteSubKey throws when
    ''' the key is missing or has children; that is swallowed, leaving the registry unchanged.
    ''' </summary>
    Public Sub DeleteKey(ByVal Root As RootNode, ByVal KeyName As String)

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
    ''' Case-insensitive match on full hive names only, such as hkey_local_machine. Abbreviations
    ''' such as HKLM, or any other text, fall out of the Select and return the enum's zero value,
    ''' which no member uses.
    ''' </summary>
    Public Function RootNodeFromString(ByVal Node As String) As cRegistry.RootNode

        Select Case UCase(Node)
            Case "HKEY_CLASSES_ROOT"
                Return cRegistry.RootNode.ClassesRoot
            Case "HKEY_CURRENT_CONFIG"
                Return cRegistry.RootNode.CurrentConfig
            Case "HKEY_LOCAL_MACHINE"
                Return cRegistry.RootNode.LocalMachine
            Case "HKEY_CURRENT_USER"
                Return cRegistry.RootNode.CurrentUser
        End Select
    End Function

End Class
