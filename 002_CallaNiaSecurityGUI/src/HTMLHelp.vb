Imports System.IO

''' <summary>
''' Opens the licence manager's HTML Help file, the client's or the server's, which lies beside
''' this assembly. A help file that cannot be shown shows nothing.
''' </summary>
Friend Class HTMLHelp

    Private m_HelpFile As String

    Sub New(ByVal IsClient As Boolean)
        Dim sFolder As String = Path.GetDirectoryName(GetType(HTMLHelp).Assembly.Location)
        If IsClient Then
            m_HelpFile = Path.Combine(sFolder, "LicenseManagerClient.chm")
        Else
            m_HelpFile = Path.Combine(sFolder, "LicenseManagerServer.chm")
        End If
    End Sub

    Public Sub OpenHelpContents(ByVal Parent As Control)
        ShowHelp(Parent, HelpNavigator.TableOfContents)
    End Sub

    Public Sub OpenHelpIndex(ByVal Parent As Control)
        ShowHelp(Parent, HelpNavigator.Index)
    End Sub

    Public Sub OpenHelpSearch(ByVal Parent As Control)
        ShowHelp(Parent, HelpNavigator.Find)
    End Sub

    Private Sub ShowHelp(ByVal Parent As Control, ByVal Command As HelpNavigator)
        Try
            Help.ShowHelp(Parent, m_HelpFile, Command, "")
        Catch ex As Exception
        End Try
    End Sub

End Class
