' Binds LocalizedEnumConverter to EDrarimexLogLevel so its values display under resource-based
' names.
Imports CallaNia.SecSystem
Imports CallaNia.SecSystem.SecInterfaces

Namespace PropertyGridSupport
Friend Class EDrarimexLogLevelEnumConverter
    Inherits LocalizedEnumConverter

    Sub New()
        MyBase.New(GetType(EDrarimexLogLevel))

    End Sub
End Class
End Namespace
