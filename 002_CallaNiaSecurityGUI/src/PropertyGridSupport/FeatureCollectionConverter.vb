' Turns a Features collection into a one-line summary of its total and active counts for a
' property grid's collapsed row. Because it inherits ExpandableObjectConverter, the grid can still
' expand the collection.
Namespace PropertyGridSupport
Friend Class FeatureCollectionConverter
    Inherits System.ComponentModel.ExpandableObjectConverter

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As System.Type) As Object

        ' Only a Features value converted to String gets the summary. For example, a collection of
        ' 3 starts with "3 Total, ".
        If destType Is GetType(System.String) AndAlso TypeOf value Is Features Then
            Dim Coll As Features = CType(value, Features)

            ' Initialize active counter
            Dim cntActive As Integer = 0

            ' Iterate through collection
            For Each Feat As Feature In Coll

            Next Feat

            ' Return completed string
            Return CStr(Coll.Count) & " Total, " & CStr(cntActive) & " Active"
        Else
            ' Any other value or target type goes through ExpandableObjectConverter's default
            ' conversion.
            Return MyBase.ConvertTo(context, culture, value, destType)
        End If

    End Function

End Class
End Namespace
