' Reports that trusted storage is corrupted and offers three ways out: applying a repair file
' through the license manager, mailing the log file through MAPI, or opening the log with its
' associated program. The constructor keeps the log path and license manager for the button
' handlers, and when a registry value marks the install as Mori it hides the mail button and
' centres the print button. GetRepairFile and ActivateRepairFile are shared, so the repair can run
' without an instance of this form. The form closes itself only after a repair succeeds.
Imports System.Text
Imports System.IO
Imports CallaNia.SecSystem.SecInterfaces

Public Class frmTrustedStorageError
    Dim _LicMan As IDrarimexSecLicenseMgr
    Dim _LogFilePath As String
    Public Sub New(ByVal logfilepath As String, ByRef LicMan As IDrarimexSecLicenseMgr)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.TopMost = True
        Me.TopLevel = True
        _LogFilePath = logfilepath
        _LicMan = LicMan

        If IsMori() = True Then
            ButtonSendEmailRequest.Visible = False
            ' With the mail button hidden, the print button is centred in PanelSendWebButton: its
            ' left edge is the panel's left plus half the spare width, e.g. a panel at left 100
            ' and width 200 with an 80-wide button gives 100 + (200 - 80) / 2 = 160.
            ButtonPrint.Left = CInt(Me.PanelSendWebButton.Left + (Me.PanelSendWebButton.Width - Me.ButtonPrint.Width) / 2)
        End If

        Me.Label1.Text = My.Resources.tsCorruptedmsg
        Me.Label2.Text = My.Resources.tsRepairmsg
    End Sub
    Private Function IsMori() As Boolean
        Dim r As New cRegistry
        Dim optionalDataPath As String
        ' Any non-empty OptionalDataPath under this LocalMachine key counts as Mori; an empty
        ' result gives False.
        optionalDataPath = r.GetRegValue(cRegistry.RootNode.LocalMachine, "SOFTWARE\CallaNia\LicenseManager\Common", "OptionalDataPath", "")
        If optionalDataPath = "" Then
            Return False
        Else
            Return True
        End If
    End Function 'IsMori

    ''' <summary>
    ''' FileName is ByRef and is written only when the user confirms the dialog, so the Boolean
    ''' result tells the caller whether it now holds a chosen path.
    ''' </summary>
    Friend Shared Function GetRepairFile(ByRef FileName As String) As Boolean
        Dim GetRepairFileRes As DialogResult
        Dim GetRepairFileRetVal As Boolean = False
        Dim opd As New OpenFileDialog

        With opd
            .Title = My.Resources.SelectTSRepairFile
            .DefaultExt = ".tspwd"
            .CheckFileExists = True
            .Filter = My.Resources.TrustedStorageRepairFiles & " (*.tspwd)|*.tspwd"
            .Multiselect = False
        End With

        GetRepairFileRes = opd.ShowDialog()
        If GetRepairFileRes = Windows.Forms.DialogResult.OK Then
            GetRepairFileRetVal = True
            FileName = opd.FileName
        End If

        opd.Dispose()
        opd = Nothing
        Return GetRepairFileRetVal
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ActivateRepairFile(_LicMan) Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when a file was chosen and RepairTrustedStorage did not throw; a cancelled
    ''' dialog returns False without any message, and a failed repair shows the exception text and
    ''' returns False, which keeps the form open in Button1_Click.
    ''' </summary>
    Friend Shared Function ActivateRepairFile(ByRef licMan As IDrarimexSecLicenseMgr) As Boolean
        Dim FileName As String = ""
        If GetRepairFile(FileName) Then
            Try
                licMan.RepairTrustedStorage(FileName)
            Catch ex As Exception
                Utilities.ShowError(My.Resources.Errorrepairingtrustedstorage & vbNewLine & _
                                    vbNewLine & _
                                    ex.Message)
                Return False
            End Try
            Utilities.ShowInformation(My.Resources.Trustedstoragehasbeenrepaired)
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSendEmailRequest.Click
        ' The log file is checked first so that a missing log produces a message naming the
        ' expected path instead of an error inside MAPI.
        If File.Exists(_LogFilePath) = False Then
            Utilities.ShowError(My.Resources.MissingLogFile & Environment.NewLine & _
                                        Environment.NewLine & _LogFilePath)
            Exit Sub
        End If
        Dim MAPI As New MAPI
        MAPI.AddAttachment(_LogFilePath)
        Dim subject As String = "Trusted storage error support request"
        Dim sb As New StringBuilder
        sb.AppendLine("Trusted storage error support request")
        MAPI.AddRecipientTo("support@vendor.example")
        Try
            MAPI.SendMailPopup(subject, sb.ToString)
        Catch ex As Exception
            Utilities.ShowError(My.Resources.EmailInitializeError & Environment.NewLine & _
                                       Environment.NewLine & _
                                        ex.Message)
        End Try
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        ' The same existence check as the mail handler, so a missing log is reported by path
        ' rather than as a generic editor error.
        If File.Exists(_LogFilePath) = False Then
            Utilities.ShowError(My.Resources.MissingLogFile & Environment.NewLine & _
                                        Environment.NewLine & _LogFilePath)
            Exit Sub
        End If
        Try
            ' Starting a process on a file path opens it with the program the shell associates
            ' with its extension, which is how the log reaches an editor for printing.
            Process.Start(_LogFilePath)
        Catch ex As Exception
            Utilities.ShowError(My.Resources.ErrrorOpeningEditor)
        End Try
    End Sub
    Private Function GetSaveFileName(ByVal Owner As Form, _
                          ByVal Title As String, _
                         ByVal Filter As String, _
                         ByVal Filename As String) As String
        Dim sf As New SaveFileDialog
        GetSaveFileName = String.Empty
        With sf
            .AddExtension = True
            .FileName = Filename
            .Filter = Filter
            .Title = Title
            .FilterIndex = 0
        End With
        Dim f As DialogResult = sf.ShowDialog(Owner)

        If f = Windows.Forms.DialogResult.OK Then
            If sf.FileName <> "" Then
                GetSaveFileName = sf.FileName
            End If
        End If
        sf.Dispose()
    End Function
End Class
