' Holds a license's features as a typed list and describes itself to the component model so that
' each element shows up as its own property. License.SetFeatures creates the collection, sets
' Parent to the owning license and adds one Feature per activation code. Every add, insert or
' replacement passes through OnValidate, which admits only Feature instances. The
' ICustomTypeDescriptor members hand everything except properties straight to TypeDescriptor.
' GetProperties builds one FeatureCollectionPropertyDescriptor per index, so the descriptor list
' matches the element count at the moment it is requested.
Imports CallaNia.SecurityGUI.PropertyGridSupport
Imports System.ComponentModel
Public Class Features
    Inherits CollectionBase
    Implements ICustomTypeDescriptor

    ''' <summary>
    ''' The owning license, assigned by License.SetFeatures; nothing in this class reads it.
    ''' </summary>
    Private m_Parent As License

#Region " Public Properties "

    ''' <summary>
    ''' Indexes straight into the underlying list, so an index outside 0..Count-1 raises
    ''' ArgumentOutOfRangeException; assigning an element goes through OnValidate first.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Feature
        Get
            Return MyBase.List.Item(index)
        End Get
        Set(ByVal Value As Feature)
            MyBase.List.Item(index) = Value
        End Set
    End Property

#Region " Friend Properties "

    Friend Property Parent() As License
        Get
            Return m_Parent
        End Get
        Set(ByVal value As License)
            m_Parent = value
        End Set
    End Property

#End Region

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Returns the zero-based position of the new element, for example 0 for the first feature
    ''' added; OnValidate runs before the value is stored.
    ''' </summary>
    Public Overloads Function Add(ByVal value As Feature) As Integer
        Return MyBase.List.Add(value)
    End Function

    ''' <summary>
    ''' Feature does not override Equals, so IndexOf, Remove and Contains match the same object
    ''' instance, not another Feature with an equal Id.
    ''' </summary>
    Public Overloads Function IndexOf(ByVal value As Feature) As Integer
        Return MyBase.List.IndexOf(value)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As Feature)
        MyBase.List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' CollectionBase raises ArgumentException when the feature is not in the list.
    ''' </summary>
    Public Overloads Sub Remove(ByVal value As Feature)
        MyBase.List.Remove(value)
    End Sub

    Public Overloads Function Contains(ByVal value As Feature) As Boolean
        Return MyBase.List.Contains(value)
    End Function

#End Region

#Region " Protected Methods "

    ''' <summary>
    ''' No extra work is done around inserts, removes or sets; the only check on stored values is
    ''' OnValidate.
    ''' </summary>
    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
    End Sub

    ''' <summary>
    ''' Accepts Feature and any subclass. A Nothing value fails at GetType with a
    ''' NullReferenceException instead of reaching the ArgumentException.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As Object)
        If Not GetType(Feature).IsAssignableFrom(value.GetType()) Then
            Throw New ArgumentException("value must be of type feature.", "value")
        End If
    End Sub

#End Region

#Region " ICustomTypeDescriptor "

    ' Return the attribute collection
    Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        ' Passing True as noCustomTypeDesc makes TypeDescriptor ignore this class's own
        ' ICustomTypeDescriptor, which keeps each of these delegating members from calling back
        ' into itself.
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    ' Return the class name
    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    ' Return the component name
    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    ' Return the type converter
    Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    ' Return the default event
    Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    ' Return the default property
    Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    ' Return the editor object
    Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    ' Return the events collection
    Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    ' Return the events collection based on the attributes
    Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    ' Return the prroperty collection
    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        ' Both overloads give the same result, because the attribute filter is never consulted.
        ' Three features yield descriptors for indexes 0, 1 and 2, and an empty collection yields
        ' an empty descriptor collection. GetPropertyOwner returns this collection, so each
        ' descriptor is handed this collection as its owner.
        Return GetProperties(Nothing)
    End Function

    ' Return the property collection
    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        ' Create collection object
        Dim pdc As New PropertyDescriptorCollection(Nothing)

        ' Iterate the list of features
        For Index As Integer = 0 To MyBase.List.Count - 1
            ' Create descriptor for this element
            Dim FeaturePropertyDescriptor As New FeatureCollectionPropertyDescriptor(Me, Index)

            ' Add descriptor to the collection
            pdc.Add(FeaturePropertyDescriptor)
        Next

        ' Return collection
        Return pdc
    End Function

    ' Return property owner object
    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        ' Just return this instance
        Return Me
    End Function

#End Region

End Class
