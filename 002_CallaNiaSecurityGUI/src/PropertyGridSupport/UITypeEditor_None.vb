Imports System.ComponentModel
Imports System.Drawing.Design

Namespace PropertyGridSupport
''' <summary>
''' An editor that offers no edit button or drop-down, so the grid shows the value read-only.
''' </summary>
Friend Class UITypeEditor_None
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.None
    End Function

End Class
End Namespace
