' Serves as the base for enum converters that show resource-defined names instead of identifiers.
' The constructor reads every value of the enum once and looks up a localized name for each.
' ConvertTo maps a value to its name, and ConvertFrom maps a typed name back, ignoring case and
' surrounding spaces. The grid's drop-down list comes from GetStandardValues.
Imports System.ComponentModel
Imports System.Resources
Imports System.Globalization

Namespace PropertyGridSupport
Friend MustInherit Class LocalizedEnumConverter
    Inherits System.ComponentModel.EnumConverter

    ''' <summary>
    ''' Raw integer values of the enum in declaration order, used as the grid's standard values.
    ''' </summary>
    Private m_Values As ArrayList

    ''' <summary>
    ''' Pairs each integer value with its localized name, in the same order as m_Values.
    ''' </summary>
    Private m_EnumValues As Generic.List(Of EnumItem)

    Private m_BaseType As Type

    Public Sub New(ByVal mBaseType As System.Type)
        MyBase.new(mBaseType)

        m_BaseType = mBaseType

        ' Initialise list of values
        m_Values = New ArrayList
        m_EnumValues = New Generic.List(Of EnumItem)

        ' Get numeric values from base type
        Dim intValue As Integer

        ' Each value is read as an Integer, so the enum's underlying type must convert to Integer.
        For Each intValue In [System].Enum.GetValues(BaseType)
            ' The resource key is the lowercased "Enum_<type>_<member>", e.g. member Red of an
            ' enum named Color gives "enum_color_red".
            m_Values.Add(intValue)

            ' Create EnumItem name
            Dim strEnumName As String = LCase("Enum_" & BaseType.Name & "_" & System.Enum.GetName(BaseType, intValue))

            ' Create an enum item, and get the localised enum name from the resource file into the item
            Dim eni As EnumItem = New EnumItem(My.Resources.ResourceManager.GetString(strEnumName), intValue)

            ' A key missing from the resources leaves this item's LocalizedName as Nothing.
            m_EnumValues.Add(eni)
        Next
    End Sub

    Public ReadOnly Property BaseType() As Type
        Get
            Return m_BaseType
        End Get
    End Property

    ''' <summary>
    ''' Returning True makes the grid offer a drop-down list instead of a free text box only.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The list holds integers; the grid shows each one through ConvertTo, so the user sees
    ''' localized names.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection

        'return the standard values from our collection of [type] objects 
        Dim values As New StandardValuesCollection(m_Values)
        Return values
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, _
        ByVal sourceType As Type) As Boolean

        ' Accepting String lets the user type a localized name, which ConvertFrom then resolves.
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object

        ' Values are matched by integer, and the first item with an equal value wins. If no item
        ' matches, the text "Unknown" is returned.
        If destinationType Is GetType(String) Then
            For Each eni As EnumItem In m_EnumValues
                If CInt(value) = eni.Value Then
                    'return the local value from the resx file
                    Return eni.LocalizedName
                End If
            Next
            'could not resolve localized value, fall back 
            Return "Unknown"
        End If
        ' Any target type other than String yields Nothing, without calling the base converter.
        Return Nothing
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        Dim key As String = ""
        ' A non-string value leaves the key empty, so it can only match an item with an empty name
        ' before the base converter is used.
        If value.GetType Is GetType(String) Then
            key = CStr(value).Trim()
        End If

        For Each eni As EnumItem In m_EnumValues
            ' Matching ignores case, so "ACTIVE" and "active" both resolve to the same item when
            ' its localized name is "Active".
            If LCase(key).Equals(LCase(eni.LocalizedName)) Then
                'return the [type] object matching the string value
                Return eni.Value
            End If
        Next
        ' If no localized name matches, the base EnumConverter gets the original value, so typed
        ' identifier names can still convert.
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    ' Add a class level enum to support our enum matching
    Private Class EnumItem
        Private m_Value As Integer
        Private m_LocalizedName As String

        ''' <summary>
        ''' Holds one enum value together with its display text read from the resources.
        ''' </summary>
        Friend Sub New(ByVal EnumLocalizedName As String, ByVal EnumValue As Integer)
            LocalizedName = EnumLocalizedName
            Value = EnumValue
        End Sub

        Public Property Value() As Integer
            Get
                Return m_Value
            End Get
            Set(ByVal Value As Integer)
                m_Value = Value
            End Set
        End Property

        Public Property LocalizedName() As String
            Get
                Return m_LocalizedName
            End Get
            Set(ByVal Value As String)
                m_LocalizedName = Value
            End Set
        End Property

    End Class

End Class
End Namespace
