' Event data that names the option just chosen in the option-selection wizard step;
' Wiz_ChooseOption raises it with the new value from each of its select and double-click handlers.
Option Strict Off
Option Explicit On 
Imports System

Public Class SelectionChangedEventArg
    Inherits System.EventArgs

    Private m_SelectedOption As Wiz_ChooseOption.eWizOption

    Public Sub New(ByVal SelOption As Wiz_ChooseOption.eWizOption)
        MyBase.New()
        m_SelectedOption = SelOption
    End Sub

    Public Property SelectedOption() As Wiz_ChooseOption.eWizOption
        Get
            Return m_SelectedOption
        End Get
        Set(ByVal Value As Wiz_ChooseOption.eWizOption)
            m_SelectedOption = Value
        End Set
    End Property

End Class
