''' <summary>
''' Carries a text message with an event; it is fixed at construction and read-only afterwards.
''' </summary>
Class SetFeedbackEventArgs
    Inherits EventArgs

    Private m_Message As String

    Sub New(ByVal Message As String)
        m_Message = Message
    End Sub

    ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property

End Class
