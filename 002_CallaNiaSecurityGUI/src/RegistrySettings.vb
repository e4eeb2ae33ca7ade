Imports System.Reflection

''' <summary>
''' Loads and saves the public fields of a settings object as values of one registry key, each
''' value named after its field. The field's current value is the default and picks the type, as
''' in cRegistry.GetRegValue.
''' </summary>
Friend Class RegistrySettings
    Inherits cRegistry

    Public Sub Load(ByVal Root As RootNode, ByVal KeyName As String, ByVal Settings As Object)
        For Each f As FieldInfo In Settings.GetType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Try
                f.SetValue(Settings, GetRegValue(Root, KeyName, f.Name, f.GetValue(Settings)))
            Catch ex As Exception
                ' A value of the wrong type keeps the field's default.
            End Try
        Next
    End Sub

    Public Sub Save(ByVal Root As RootNode, ByVal KeyName As String, ByVal Settings As Object)
        For Each f As FieldInfo In Settings.GetType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            SetRegValue(Root, KeyName, f.Name, f.GetValue(Settings))
        Next
    End Sub

End Class
