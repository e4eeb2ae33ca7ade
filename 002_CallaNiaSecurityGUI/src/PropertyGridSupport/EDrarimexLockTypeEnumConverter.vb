' Binds LocalizedEnumConverter to EDrarimexLockType so its values display under resource-based
' names.
Imports CallaNia.SecSystem
Imports CallaNia.SecSystem.SecInterfaces

Namespace PropertyGridSupport
Friend Class EDrarimexLockTypeEnumConverter
    Inherits LocalizedEnumConverter

    Sub New()
        MyBase.New(GetType(EDrarimexLockType))

    End Sub
End Class
End Namespace
