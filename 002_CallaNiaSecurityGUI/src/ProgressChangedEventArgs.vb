''' <summary>
''' Carries a text message with an event; it is set at construction and can be changed later through
''' Message.
''' </summary>
Class ProgressChangedEventArgs
    Inherits EventArgs

    Private m_Message As String

    Sub New(ByVal Message As String)
        m_Message = Message
    End Sub

    Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property

End Class
