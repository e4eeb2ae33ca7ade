Imports System.ComponentModel

Namespace PropertyGridSupport
''' <summary>
''' Base of the *PropertySorter converters: the grid lists the object's properties in SortOrder,
''' and properties not named there follow in alphabetical order.
''' </summary>
Friend Class PropertySorter
    Inherits ExpandableObjectConverter

    ''' <summary>
    ''' Property names in display order; each derived sorter sets it in its constructor.
    ''' </summary>
    Protected SortOrder As String() = New String() {}

    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection
        Return TypeDescriptor.GetProperties(value, attributes).Sort(SortOrder)
    End Function

End Class
End Namespace
