' Pairs a fixed integer Id with a name that only code in this assembly can change, through the
' Friend setter.
Imports CallaNia.SecurityGUI.PropertyGridSupport
Imports System.ComponentModel
<TypeConverter(GetType(FeatureConverter))> _
Public Class Feature

    Private m_Name As String
    Private m_Id As Int32

    Sub New(ByVal Name As String, ByVal Id As Int32)
        m_Name = Name
        m_Id = Id
    End Sub

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Friend Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public ReadOnly Property Id() As Int32
        Get
            Return m_Id
        End Get
    End Property

    ''' <summary>
    ''' Returns the name, so lists and grids that call ToString show the feature's name rather than
    ''' the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

End Class
