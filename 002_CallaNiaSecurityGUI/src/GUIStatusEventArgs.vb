' Holds an enabled flag and a caption together so a caller can pass both as one object; both come
' from the constructor and stay writable afterwards.
Option Strict Off
Option Explicit On 
Imports System
Imports CallaNia.SecSystem

Public Class GUIStatusEventArgs
    Private m_Enabled As Boolean
    Private m_Caption As String

    ''' <summary>
    ''' No checks are made here, so a Nothing caption is stored as given.
    ''' </summary>
    Public Sub New(ByVal bEnabled As Boolean, ByVal Caption As String)

        m_Enabled = bEnabled
        m_Caption = Caption

    End Sub

    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal Value As Boolean)
            m_Enabled = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return m_Caption
        End Get
        Set(ByVal Value As String)
            m_Caption = Value
        End Set
    End Property
End Class
