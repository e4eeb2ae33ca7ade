' Exposes COM-visible entry points that open the license manager form, either as a client or
' server variant, modal or modeless, or as a dialog that collects license request data. The four
' Open methods share the single m_frmLicenseManager field, so only one such form exists at a time:
' FormIsValid brings an existing one forward instead of creating another, and the FormClosed
' handler clears the field so the next call builds a fresh form. Each entry point first switches
' the resource culture from the caller's LCID so the form's texts load in that language.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Globalization
Imports CallaNia.SecSystem.SecInterfaces
Imports CallaNia.SecSystem.SecClasses
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

<ProgId("CallaNia.SecurityGUI.GUI"), ClassInterface(ClassInterfaceType.None), Guid("1ACC1D97-C1D0-4581-A557-831F9F9DA4E2")> _
Public Class GUI
    Implements iGUI

    Private WithEvents m_frmLicenseManager As frmLicenseManager

    ''' <summary>
    ''' Returns True when a form is already open, after restoring it from minimized and making it
    ''' top level, so the calling Open method returns without building a second form.
    ''' </summary>
    Private Function FormIsValid() As Boolean
        If (Not m_frmLicenseManager Is Nothing) Then
            If (m_frmLicenseManager.WindowState = FormWindowState.Minimized) Then
                m_frmLicenseManager.WindowState = FormWindowState.Normal
            End If
            m_frmLicenseManager.TopLevel = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub OpenClientLicenseManagerModal(ByVal Culture As Integer) Implements iGUI.OpenClientLicenseManagerModal
        If FormIsValid() Then Return
        Try
            ' An invalid LCID is silently ignored here, leaving the previous resource culture in
            ' effect.
            My.Resources.Culture = New System.Globalization.CultureInfo(Culture)
        Catch ex As Exception
        End Try
        Try
            ' Client variants pass True as the third constructor argument and server variants pass
            ' False.
            m_frmLicenseManager = New frmLicenseManager(-1, -1, True, False, Date.Now)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        m_frmLicenseManager.MaximizeBox = True
        m_frmLicenseManager.MinimizeBox = True
        ' ShowDialog blocks until the form closes, and by then the FormClosed handler has already
        ' cleared the field.
        m_frmLicenseManager.ShowDialog()
    End Sub
    Public Sub OpenServerLicenseManagerModal(ByVal Culture As Integer) Implements iGUI.OpenServerLicenseManagerModal
        If FormIsValid() Then Return
        Try
            My.Resources.Culture = New System.Globalization.CultureInfo(Culture)
        Catch ex As Exception
        End Try
        m_frmLicenseManager = New frmLicenseManager(-1, -1, False, False, Date.Now)
        m_frmLicenseManager.MaximizeBox = True
        m_frmLicenseManager.MinimizeBox = True
        m_frmLicenseManager.ShowDialog()
    End Sub
    Public Sub OpenClientLicenseManager(ByVal Culture As Integer) Implements iGUI.OpenClientLicenseManager
        If FormIsValid() Then Return
        Try
            My.Resources.Culture = New System.Globalization.CultureInfo(Culture)
        Catch ex As Exception
        End Try
        m_frmLicenseManager = New frmLicenseManager(-1, -1, True, False, Date.Now)
        m_frmLicenseManager.MaximizeBox = True
        m_frmLicenseManager.MinimizeBox = True
        ' Show returns immediately, and the field keeps the form until FormClosed fires, so
        ' further Open calls only bring it forward.
        m_frmLicenseManager.Show()
    End Sub
    Public Sub OpenServerLicenseManager(ByVal Culture As Integer) Implements iGUI.OpenServerLicenseManager
        If FormIsValid() Then Return
        Try
            My.Resources.Culture = New System.Globalization.CultureInfo(Culture)
        Catch ex As Exception
        End Try
        m_frmLicenseManager = New frmLicenseManager(-1, -1, False, False, Date.Now)
        m_frmLicenseManager.MaximizeBox = True
        m_frmLicenseManager.MinimizeBox = True
        m_frmLicenseManager.Show()
    End Sub

    ''' <summary>
    ''' Runs its own local form, independent of the shared field, so it opens even while a modeless
    ''' manager is showing. The caller's request is overwritten only on success. For example, an OK
    ''' result with ActivationId -1 returns False and leaves olicenseRequest untouched.
    ''' </summary>
    Public Function GetLicenseRequestData(ByVal Culture As Integer, ByRef olicenseRequest As CDrarimexSecLicenseRequest, ByVal OleBuildDate As Double) As Boolean Implements iGUI.GetLicenseRequestData
        Try
            My.Resources.Culture = New System.Globalization.CultureInfo(Culture)
        Catch ex As Exception
        End Try
        Dim dblDate As DateTime
        Try
            ' On a conversion failure an error is shown and dblDate keeps the default DateTime
            ' value, which is then passed to the form.
            dblDate = Date.FromOADate(OleBuildDate)
        Catch ex As Exception
            Utilities.ShowError(My.Resources.ErrorParsingBuildDate)
        End Try
        Dim oFrm As New frmLicenseManager(olicenseRequest.OemId, olicenseRequest.ProductType, True, True, dblDate)
        oFrm.MaximizeBox = True
        oFrm.MinimizeBox = True
        Dim oResult As DialogResult = DialogResult.None

        oResult = oFrm.ShowDialog()
        Dim Result As Boolean = False
        If oResult = DialogResult.OK AndAlso oFrm.SLicenseRequestData.ActivationId > -1 Then
            olicenseRequest.ActivationId = oFrm.SLicenseRequestData.ActivationId
            olicenseRequest.ProductType = oFrm.SLicenseRequestData.ProductType
            olicenseRequest.OemId = oFrm.SLicenseRequestData.OemId
            olicenseRequest.Port = oFrm.SLicenseRequestData.Port
            olicenseRequest.Address = oFrm.SLicenseRequestData.Address
            Result = True
        End If
        ' ShowDialog does not dispose the form on close, so it is disposed here after its data has
        ' been copied out.
        oFrm.Dispose()

        Return Result
    End Function

    ''' <summary>
    ''' Clearing the field lets FormIsValid report False, so the next Open call creates a new form.
    ''' </summary>
    Private Sub m_frmLicenseManager_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_frmLicenseManager.FormClosed
        m_frmLicenseManager = Nothing
    End Sub

End Class
