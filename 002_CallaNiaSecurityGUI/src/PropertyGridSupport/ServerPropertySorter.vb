' Supplies Server's property names, in sequence, as the SortOrder of the inherited PropertySorter.
Namespace PropertyGridSupport
Friend Class ServerPropertySorter
    Inherits PropertySorter

    ' Set module's SortOrder
    Sub New()
        SortOrder = New String() {"Name", "Address", "Port"}

    End Sub

End Class
End Namespace
