' Supplies the configuration property names, in sequence, as the SortOrder of the inherited
' PropertySorter.
Namespace PropertyGridSupport
Friend Class ConfigurationPropertySorter
    Inherits PropertySorter

    ' Set module's SortOrder
    Sub New()
        SortOrder = New String() {"MachineName", "Username", "UserDomainName", "LicenseFolder", "LogFolder", "Port"}

    End Sub

End Class
End Namespace
