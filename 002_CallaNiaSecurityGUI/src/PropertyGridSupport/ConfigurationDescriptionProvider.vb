' Gives a property grid a localized view of a type by wrapping the type descriptor from the
' provider registered for License when this object is built. Names and descriptions come from the
' application resources. If building the wrapper throws, Nothing is returned.
Imports System.ComponentModel

Namespace PropertyGridSupport
Friend NotInheritable Class ConfigurationDescriptionProvider
    Inherits TypeDescriptionProvider


    Private _baseProvider As TypeDescriptionProvider

    Public Sub New()
        MyBase.New()
        _baseProvider = TypeDescriptor.GetProvider(GetType(License))

    End Sub

    Public Overrides Function GetTypeDescriptor(ByVal objectType As Type, ByVal instance As Object) As ICustomTypeDescriptor

        Try
            ' The instance argument is ignored, so every object of a type gets the same localized
            ' descriptor.
            Return New LocalizedCustomTypeDescriptor( _
                _baseProvider.GetTypeDescriptor(objectType), _
                My.Resources.ResourceManager)

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

End Class
End Namespace
