Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Namespace PropertyGridSupport
''' <summary>
''' Implements a UITypeEditor for a folder dialog box.
''' Allows the user to select Folders
''' 
''' </summary>
''' <remarks></remarks>
Friend Class FolderBrowser
    Inherits UITypeEditor

    Private service As IWindowsFormsEditorService

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns the incoming value unchanged when the context, instance or provider is missing, or
    ''' when no editor service exists.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Dim dialog As FolderBrowserDialog
        Dim selectedFolder As String

        ' Determine whether we're dealing with a Folder
        If (Not context Is Nothing) AndAlso (Not context.Instance Is Nothing) AndAlso (Not provider Is Nothing) Then

            ' ... then get a IWindowsFormsEditorService
            service = CType(provider.GetService(GetType(IWindowsFormsEditorService)), _
                            IWindowsFormsEditorService)
            ' The service is only checked here; the dialog itself is shown directly with
            ' ShowDialog.
            If Not service Is Nothing Then

                ' ... then get a FolderBrowserDialog, tell it to select the
                '     directory in the property, and show it
                dialog = New FolderBrowserDialog()
                ' The dialog opens at the folder currently held by the property.
                dialog.SelectedPath = CStr(value)
                Dim Result As DialogResult = dialog.ShowDialog()

                ' Now process the return value
                selectedFolder = ""
                ' Any result other than OK leaves the path empty, so the check below fails and the
                ' original value is kept.
                If Result = DialogResult.OK Then
                    selectedFolder = dialog.SelectedPath
                End If

                ' Tidy up
                dialog = Nothing

                ' Did we get a folder? return it
                If Directory.Exists(selectedFolder) Then
                    ' A path is returned only when the folder exists at the time the dialog
                    ' closes.
                    Return selectedFolder
                End If
                Return value

            End If

        End If

        ' If we got back here, then, it's not a folder.. return unchanged
        Return value

    End Function

    ''' <summary>
    ''' Modal style makes the grid show a "..." button that opens the dialog.
    ''' </summary>
    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle

        ' We are a modal editor
        Return UITypeEditorEditStyle.Modal

    End Function

End Class
End Namespace
