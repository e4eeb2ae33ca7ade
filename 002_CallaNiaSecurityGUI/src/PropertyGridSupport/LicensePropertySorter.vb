' Supplies the license property names, in display sequence, as the SortOrder of the inherited
' PropertySorter. Every entry must match a real property name.
Namespace PropertyGridSupport
Friend Class LicensePropertySorter
    Inherits PropertySorter

    ' Set module's SortOrder
    Sub New()
        SortOrder = New String() {"DisplayName", "Product", "SerialNumber", "ActivationId", "IsActive", "Status", "ClientId", "UserName", "CompanyName", "CompanyAddress1", "CompanyAddress2", "CompanyCity", "CompanyStateRegion", "CompanyCountry", "CompanyPostalCode", "CustomerCode", "LockCode", "ExpirationDate", "SmcExpirationDate", "Borrowable", "LeaseExpirationDate", "CountryCode", "HeartBeatInterval", "FilePath", "Comments"}

    End Sub

End Class
End Namespace
