' Wraps one property descriptor and replaces its category, display name and description with
' strings from a resource manager. The original text is used wherever no resource is found.
' Reading, writing, resetting and serializing are all passed through to the wrapped descriptor.
' Resources are read once, when the wrapper is built.
Imports System.ComponentModel
Imports System.Resources

Namespace PropertyGridSupport
Friend NotInheritable Class LocalizedPropertyDescriptor
    Inherits PropertyDescriptor

    ''' <summary>
    ''' The original descriptor; all value operations and fallback texts go through it.
    ''' </summary>
    Private m_Descriptor As PropertyDescriptor
    ''' <summary>
    ''' Localized texts loaded once by GetResources; Nothing means the resource key was missing.
    ''' </summary>
    Private m_LocalCategory As String
    Private m_LocalDescription As String
    Private m_LocalDisplayName As String

    Public Sub New(ByVal baseDescriptor As PropertyDescriptor, ByVal manager As ResourceManager)
        MyBase.New(baseDescriptor)
        If baseDescriptor Is Nothing Then
            Throw New ArgumentNullException("baseDescriptor")
        End If
        If manager Is Nothing Then
            Throw New ArgumentNullException("manager")
        End If
        m_Descriptor = baseDescriptor
        ' The resources can only be loaded once m_Descriptor is set, because the keys are built
        ' from its name and category.
        GetResources(manager)
    End Sub

    ' Load the attributes
    Private Sub GetResources(ByVal manager As ResourceManager)
        'Load the resources
        Dim pName As String = "Property_" & m_Descriptor.Name & "_"
        ' Keys are lowercased. For example, category "Network " gives "propertycategory_network",
        ' and property Port gives "property_port_displayname" and "property_port_description".
        m_LocalCategory = manager.GetString(LCase("PropertyCategory_" & Trim(m_Descriptor.Category)))
        m_LocalDisplayName = manager.GetString(LCase(pName & "DisplayName"))
        m_LocalDescription = manager.GetString(LCase(pName & "Description"))
    End Sub

    ' Overridden methods
    Public Overrides ReadOnly Property Category() As String
        Get
            ' IIf evaluates both branches; the wrapped descriptor's text is returned only when no
            ' localized category was found.
            Return IIf(Not m_LocalCategory Is Nothing, m_LocalCategory, m_Descriptor.Category)
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return IIf(Not m_LocalDescription Is Nothing, m_LocalDescription, m_Descriptor.Description)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return IIf(Not m_LocalDisplayName Is Nothing, m_LocalDisplayName, m_Descriptor.DisplayName)
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            ' Type and read-only state pass through unchanged, so the grid edits the property just
            ' as it would without localization.
            Return m_Descriptor.ComponentType
        End Get
    End Property

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_Descriptor.IsReadOnly
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return m_Descriptor.PropertyType
        End Get
    End Property

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return m_Descriptor.CanResetValue(component)
    End Function

    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return m_Descriptor.GetValue(component)
    End Function

    Public Overrides Sub ResetValue(ByVal component As Object)
        m_Descriptor.ResetValue(component)
    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        Try
            ' Errors from the wrapped setter are shown in a message box titled with the product
            ' name and are not rethrown.
            m_Descriptor.SetValue(component, value)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return m_Descriptor.ShouldSerializeValue(component)
    End Function

End Class
End Namespace
