Imports System.ComponentModel

Namespace PropertyGridSupport
''' <summary>
''' Shows a Feature in the grid by its name; the row expands to its Id and Name.
''' </summary>
Friend Class FeatureConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As System.Type) As Object
        If destType Is GetType(System.String) AndAlso TypeOf value Is Feature Then
            Return CType(value, Feature).Name
        End If
        Return MyBase.ConvertTo(context, culture, value, destType)
    End Function

End Class
End Namespace
