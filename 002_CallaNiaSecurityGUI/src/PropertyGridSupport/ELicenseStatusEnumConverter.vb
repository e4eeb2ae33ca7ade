' Binds LocalizedEnumConverter to ELicenseStatus so its values display under resource-based names.
Imports CallaNia.SecSystem
Imports CallaNia.SecSystem.SecInterfaces

Namespace PropertyGridSupport
Friend Class ELicenseStatusEnumConverter
    Inherits LocalizedEnumConverter

    Sub New()
        MyBase.New(GetType(ELicenseStatus))

    End Sub
End Class
End Namespace
