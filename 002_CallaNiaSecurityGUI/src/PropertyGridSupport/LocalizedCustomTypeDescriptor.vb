' Wraps a type descriptor so that each property it reports is replaced by a
' LocalizedPropertyDescriptor bound to a resource manager. Description providers build one of
' these per request. The property grid then reads localized category, name and description text
' through the wrappers.
Imports System.ComponentModel
Imports System.Resources

Namespace PropertyGridSupport
Friend NotInheritable Class LocalizedCustomTypeDescriptor
    Inherits CustomTypeDescriptor

    Private m_manager As ResourceManager

    Public Sub New(ByVal descriptor As ICustomTypeDescriptor, ByVal manager As ResourceManager)
        MyBase.New(descriptor)
        ' The check comes after MyBase.New because Visual Basic requires the base constructor call
        ' to be the first statement.
        If descriptor Is Nothing Then
            Throw New ArgumentNullException("descriptor")
        End If
        If manager Is Nothing Then
            Throw New ArgumentNullException("manager")
        End If
        m_manager = manager
    End Sub

    Public Overrides Function GetProperties() As PropertyDescriptorCollection

        ' The overload without attributes delegates with Nothing, so both paths produce the same
        ' wrapped set.
        Return Me.GetProperties(Nothing)
    End Function

    Public Overrides Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection

        'load our localized propertydescriptors
        Dim col As New PropertyDescriptorCollection(Nothing)
        Dim pd As LocalizedPropertyDescriptor
        ' Filtering by attributes is left to the base descriptor, and each surviving property is
        ' then wrapped in its original order.
        For Each descriptor As PropertyDescriptor In MyBase.GetProperties(attributes)
            pd = New LocalizedPropertyDescriptor(descriptor, m_manager)
            col.Add(pd)
        Next
        Return col
    End Function
End Class
End Namespace
