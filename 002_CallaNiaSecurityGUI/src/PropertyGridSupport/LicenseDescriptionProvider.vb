' Gives a property grid a localized view of License by wrapping the type descriptor from License's
' default provider. Property names and descriptions come from the application resources.
Imports System.ComponentModel

Namespace PropertyGridSupport
Friend NotInheritable Class LicenseDescriptionProvider
    Inherits TypeDescriptionProvider


    Private _baseProvider As TypeDescriptionProvider

    Public Sub New()
        MyBase.New()
        _baseProvider = TypeDescriptor.GetProvider(GetType(License))

    End Sub

    ''' <summary>
    ''' The instance argument is ignored, and the descriptor is built for whatever objectType is
    ''' passed in.
    ''' </summary>
    Public Overrides Function GetTypeDescriptor(ByVal objectType As Type, ByVal instance As Object) As ICustomTypeDescriptor

        Return New LocalizedCustomTypeDescriptor( _
            _baseProvider.GetTypeDescriptor(objectType), _
            My.Resources.ResourceManager)

    End Function

End Class
End Namespace
