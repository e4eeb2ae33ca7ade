' Binds LocalizedEnumConverter to ELicenseType so its values display under resource-based names.
Imports CallaNia.SecSystem
Imports CallaNia.SecSystem.SecInterfaces

Namespace PropertyGridSupport
Friend Class ELicenseTypeEnumConverter
    Inherits LocalizedEnumConverter

    Sub New()
        MyBase.New(GetType(ELicenseType))

    End Sub
End Class
End Namespace
