Imports System.Runtime.InteropServices

''' <summary>
''' Windows API calls used by the forms. Painting is suspended with WM_SETREDRAW on Windows and
''' with the control's own layout suspension elsewhere.
''' </summary>
Friend Class WinApi

    Private Const WM_SETREDRAW As Integer = &HB

    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Public Declare Function IsWow64Process Lib "kernel32.dll" (ByVal hProcess As IntPtr, ByRef Wow64Process As Boolean) As Boolean

    Public Shared ReadOnly Property IsPlatformX64() As Boolean
        Get
            Return Environment.Is64BitOperatingSystem
        End Get
    End Property

    Private Shared ReadOnly Property IsWindows() As Boolean
        Get
            Return Environment.OSVersion.Platform = PlatformID.Win32NT
        End Get
    End Property

    ''' <summary>
    ''' Stops the control redrawing until ResumePainting is called for it.
    ''' </summary>
    Public Shared Sub SuspendPainting(ByVal Ctrl As Control)
        If IsWindows AndAlso Ctrl.IsHandleCreated Then
            SendMessage(Ctrl.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
        Else
            Ctrl.SuspendLayout()
        End If
    End Sub

    ''' <summary>
    ''' Lets the control redraw again and repaints it with its children.
    ''' </summary>
    Public Shared Sub ResumePainting(ByVal Ctrl As Control)
        If IsWindows AndAlso Ctrl.IsHandleCreated Then
            SendMessage(Ctrl.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
        Else
            Ctrl.ResumeLayout(True)
        End If
        Ctrl.Invalidate(True)
    End Sub

End Class
