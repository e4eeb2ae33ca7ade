' Binds LocalizedEnumConverter to Server.eServerType so server types display under resource-based
' names.
Imports CallaNia.SecurityGUI.PropertyGridSupport


Namespace PropertyGridSupport
Friend Class eServerTypeEnumConverter
    Inherits LocalizedEnumConverter

    Sub New()
        MyBase.New(GetType(Server.eServerType))

    End Sub
End Class
End Namespace
