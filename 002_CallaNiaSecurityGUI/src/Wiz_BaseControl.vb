''' <summary>
''' Serves as the base for wizard pages, which never touch the navigation buttons directly. Instead
''' they raise events carrying an enabled flag and a caption for whoever subscribes. Initialize
''' stores the shared configuration, and optionally a license, which derived pages read back through
''' the properties. Derived pages may override CanPerformNextStep to validate their input and
''' finish.
''' </summary>
Public Class Wiz_BaseControl


    Public Event OnFinish(ByVal Sender As Object, ByVal e As System.EventArgs)
    Public Event SetNextButtonStatus(ByVal Sender As Object, ByVal e As GUIStatusEventArgs)
    Public Event SetBackButtonStatus(ByVal Sender As Object, ByVal e As GUIStatusEventArgs)
    Public Event SetCancelButtonStatus(ByVal Sender As Object, ByVal e As GUIStatusEventArgs)

    ''' <summary>
    ''' The default accepts every step, so a page that does not override this never blocks Next.
    ''' </summary>
    Public Overridable Function CanPerformNextStep() As Boolean
        Return True
    End Function
    Public Overridable Sub FireOnFinish()
        RaiseEvent OnFinish(Me, New EventArgs)
    End Sub
    Public Overridable Sub FireSetNextButtonStatus(ByVal bEnabled As Boolean)
        ' The overloads without a caption send an empty string in the event arguments.
        RaiseEvent SetNextButtonStatus(Me, New GUIStatusEventArgs(bEnabled, ""))
    End Sub
    Public Overridable Sub FireSetBackButtonStatus(ByVal bEnabled As Boolean)
        RaiseEvent SetBackButtonStatus(Me, New GUIStatusEventArgs(bEnabled, ""))
    End Sub
    Public Overridable Sub FireSetNextButtonStatus(ByVal bEnabled As Boolean, ByVal Caption As String)
        RaiseEvent SetNextButtonStatus(Me, New GUIStatusEventArgs(bEnabled, Caption))
    End Sub
    Public Overridable Sub FireSetBackButtonStatus(ByVal bEnabled As Boolean, ByVal Caption As String)
        RaiseEvent SetBackButtonStatus(Me, New GUIStatusEventArgs(bEnabled, Caption))
    End Sub
    Public Overridable Sub FireSetCancelButtonStatus(ByVal bEnabled As Boolean, ByVal Caption As String)
        RaiseEvent SetCancelButtonStatus(Me, New GUIStatusEventArgs(bEnabled, Caption))
    End Sub

    Private m_License As License
    Private m_Configuration As Configuration
    ''' <summary>
    ''' This overload leaves m_License untouched, so License stays Nothing unless the two-argument
    ''' overload has run.
    ''' </summary>
    Friend Overridable Sub Initialize(ByRef oConfiguration As Configuration)
        m_Configuration = oConfiguration
    End Sub
    Friend Overridable Sub Initialize(ByRef oConfiguration As Configuration, ByRef Lic As License)
        m_License = Lic
        m_Configuration = oConfiguration
    End Sub

    Friend ReadOnly Property License() As License
        Get
            Return m_License
        End Get
    End Property
    Friend Property Configuration() As Configuration
        Get
            Return m_Configuration
        End Get
        Set(ByVal value As Configuration)
            m_Configuration = value
        End Set
    End Property

End Class
