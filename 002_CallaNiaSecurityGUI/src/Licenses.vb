''' <summary>
''' Keeps a server's License objects in a typed list, and Add is where each license gets its
''' back-reference. Add sets value.Parent to this collection before storing the license, and
''' License's permission checks and rename rely on that link to reach the server. Insert and the
''' indexer setter store a license without touching its Parent. Every store passes OnValidate, which
''' rejects non-License values with an ArgumentException. Parent holds the owning Server and is
''' assigned from outside, while Remove, IndexOf and Contains match by object reference.
''' </summary>
Friend Class Licenses
    Inherits CollectionBase

    Private m_Parent As Server

#Region " Friend Properties "

    Friend Property Parent() As Server
        Get
            Return m_Parent
        End Get
        Set(ByVal value As Server)
            m_Parent = value
        End Set
    End Property

    Default Public Property Item(ByVal index As Integer) As License
        Get
            Return MyBase.List.Item(index)
        End Get
        Set(ByVal Value As License)
            MyBase.List.Item(index) = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    Public Overloads Function Add(ByVal value As License) As Integer
        value.Parent = Me
        Return MyBase.List.Add(value)
    End Function

    Public Overloads Function IndexOf(ByVal value As License) As Integer
        Return MyBase.List.IndexOf(value)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As License)
        MyBase.List.Insert(index, value)
    End Sub

    Public Overloads Sub Remove(ByVal value As License)
        MyBase.List.Remove(value)
    End Sub

    Public Overloads Function Contains(ByVal value As License) As Boolean
        Return MyBase.List.Contains(value)
    End Function

#End Region

#Region " Protected Methods "

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)

    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)

    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, _
    ByVal newValue As Object)

    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)
        If Not GetType(License).IsAssignableFrom(value.GetType()) Then
            Throw New ArgumentException("value must be of type License.", "value")
        End If
    End Sub

#End Region

End Class
