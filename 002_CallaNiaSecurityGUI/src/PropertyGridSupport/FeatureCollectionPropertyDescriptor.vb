' Presents one item of a Features collection as a pseudo-property, so a property grid can show
' each member as its own row. Each descriptor keeps the collection and an index. The display name,
' description, value and property type are all read from the item at that index each time they are
' asked for, and the component argument is ignored. The collection must still hold an item at that
' index when the grid queries it.
Imports CallaNia.SecSystem.SecInterfaces

Namespace PropertyGridSupport
Public Class FeatureCollectionPropertyDescriptor
    Inherits System.ComponentModel.PropertyDescriptor

    ''' <summary>
    ''' The collection shared by all descriptors built for it; the runtime type of this collection
    ''' is reported as ComponentType.
    ''' </summary>
    Private collection As Features = Nothing

    ''' <summary>
    ''' Position of the described item within the collection; -1 until the constructor sets it.
    ''' </summary>
    Private index As Integer = -1

    Public Sub New(ByVal coll As Features, ByVal idx As Integer)
        ' The property name is built from the index, e.g. index 2 gives "#2"; the Name override
        ' returns the same text.
        MyBase.New("#" & idx.ToString(), Nothing)

        Me.collection = coll
        Me.index = idx

    End Sub

    Public Overrides ReadOnly Property Attributes() As System.ComponentModel.AttributeCollection
        Get
            Return New System.ComponentModel.AttributeCollection(Nothing)
        End Get
    End Property

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return Me.collection.GetType()
        End Get
    End Property

    ''' <summary>
    ''' The grid row label joins Id and Name with a space, e.g. Id 5 and Name "Print" show as "5
    ''' Print".
    ''' </summary>
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            ' Get current Feature from collection
            Dim Current As Feature = collection.Item(index)
            ' ... and return a formatted display name
            Return CStr(Current.Id) & " " & Current.Name
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' Get current Feature from collection
            Dim Current As Feature = collection.Item(index)
            ' ... and return a formatted description
            Dim sb As New System.Text.StringBuilder

            ' Builds "Name,Id", so the same item's description reads "Print,5".
            sb.Append(Current.Name)
            sb.Append(",")
            sb.Append(Current.Id)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides Function GetValue(ByVal component As Object) As Object
        ' Returns the Feature object itself rather than a field, so the grid can expand it through
        ' that item's own type information.
        Return collection.Item(index)
    End Function

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "#" & index.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            ' Uses the item's runtime type rather than a declared type, so a derived Feature shows
            ' its own properties.
            Return Me.collection.Item(index).[GetType]()
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return True
    End Function

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
    End Sub

End Class
End Namespace
