Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports CallaNia.SecSystem.SecClasses
Imports CallaNia.SecSystem.SecInterfaces
Imports Drarimex.Engine
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' Answers the modal windows that open while it lives, in turn: a message box or print dialog gets
''' the next DialogResult, a file dialog the next file name, any other window the next Action (run
''' from the message loop, so the windows it opens are answered too). Message texts are kept, and the
''' titles of the other Windows Forms dialogs not given a file name. A window with no answer left is
''' closed, so nothing waits for a person.
''' </summary>
Friend NotInheritable Class Answers
    Implements IDisposable

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 50}
    Private ReadOnly m_Seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
    Private ReadOnly m_Replies As Queue(Of Object)
    Public ReadOnly Texts As New List(Of String)

    Public Sub New(ByVal ParamArray Replies() As Object)
        m_Replies = New Queue(Of Object)(Replies)
        m_Timer.Start()
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse Not f.Modal OrElse Not m_Seen.Add(f) Then Continue For
            Dim reply As Object = If(m_Replies.Count > 0, m_Replies.Dequeue(), Nothing)
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", Hidden)
            If text IsNot Nothing Then
                Texts.Add(CStr(text.GetValue(f)).Replace(vbCr, ""))
            ElseIf f.GetType().Assembly Is GetType(Form).Assembly AndAlso Not TypeOf reply Is String Then
                Texts.Add(f.Text.Replace(vbCr, ""))
            End If
            If TypeOf reply Is DialogResult Then
                f.DialogResult = CType(reply, DialogResult)
            ElseIf TypeOf reply Is String Then
                Dim dialog As Object = f.GetType().GetField("owner", Hidden).GetValue(f)
                CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(dialog), Control).Text = CStr(reply)
                CType(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(dialog), Button).PerformClick()
            ElseIf TypeOf reply Is Action(Of Form) Then
                f.BeginInvoke(reply, f)
            Else
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class

''' <summary>Keeps the machine's security-system config files as a test finds them and puts them back after it.</summary>
Public MustInherit Class KeptConfig
    Implements IDisposable

    Private Shared ReadOnly Files As String() = {CDrarimexSecUtils.GetConfigFilePath(False), CDrarimexSecUtils.GetConfigFilePath(True)} _
        .SelectMany(Function(f) {f, f & ".bak"}).Select(Function(f) f.Replace("\"c, Path.DirectorySeparatorChar)).ToArray()
    Private ReadOnly m_Kept As Byte()() = Files.Select(Function(f) If(File.Exists(f), File.ReadAllBytes(f), Nothing)).ToArray()

    Public Sub Dispose() Implements IDisposable.Dispose
        For i As Integer = 0 To Files.Length - 1
            If m_Kept(i) Is Nothing Then File.Delete(Files(i)) Else File.WriteAllBytes(Files(i), m_Kept(i))
        Next
    End Sub
End Class

''' <summary>
''' The licence manager as a user opens it, the config files it keeps, and licence records in the
''' licensing-engine stand-in.
''' </summary>
Friend Module Ui

    Friend Sub Wait(ByVal Condition As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(20)
        Do Until Condition() OrElse Date.Now > until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Assert.True(Condition())
    End Sub

    Friend Sub WaitLoaded(ByVal Frm As frmLicenseManager)
        Wait(Function() Frm.Visible AndAlso Frm.UltraTree1.Nodes.Count > 0 AndAlso Frm.UltraTree1.Enabled)
    End Sub

    Friend Function Open(ByVal IsClient As Boolean) As frmLicenseManager
        Open = New frmLicenseManager(-1, -1, IsClient, False, Date.Now)
        Open.Show()
        WaitLoaded(Open)
    End Function

    Friend Sub Shut(ByVal Frm As frmLicenseManager)
        WaitLoaded(Frm)
        Frm.Close()
        Frm.Dispose()
    End Sub

    ''' <summary>
    ''' Answers the licence manager of a licence request: once it has loaded, First runs on it, then
    ''' it is closed as by its title bar's close button (WM_CLOSE).
    ''' </summary>
    Friend Function CloseWhenLoaded(Optional ByVal First As Action(Of frmLicenseManager) = Nothing) As Action(Of Form)
        Return Sub(f)
                   Dim frm As frmLicenseManager = CType(f, frmLicenseManager)
                   WaitLoaded(frm)
                   If First IsNot Nothing Then First(frm)
                   GetType(Form).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Message.Create(frm.Handle, &H10, IntPtr.Zero, IntPtr.Zero)})
               End Sub
    End Function

    Friend Function ConfigOf(ByVal Frm As frmLicenseManager) As Configuration
        Return CType(Frm.UltraTree1.Nodes(0).Tag, Configuration)
    End Function

    Friend Function NodeOf(ByVal Frm As frmLicenseManager, ByVal Found As Func(Of Object, Boolean)) As UltraTreeNode
        Return TreeUtilities.AllNodes(Frm.UltraTree1).FirstOrDefault(Function(n) Found(n.Tag))
    End Function

    ''' <summary>The node of the licence with this activation id.</summary>
    Friend Function NodeOf(ByVal Frm As frmLicenseManager, ByVal Id As Integer) As UltraTreeNode
        Return NodeOf(Frm, Function(t) TypeOf t Is License AndAlso CType(t, License).ActivationId = Id)
    End Function

    Friend Sub Raise(ByVal Target As Object, ByVal OnEvent As String, ByVal e As EventArgs)
        Target.GetType().GetMethod(OnEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {e})
    End Sub

    ''' <summary>The config file as saved, read by a new security system.</summary>
    Friend Function Saved(ByVal IsServer As Boolean) As IDrarimexSecConfigMgr
        Dim sys As New CDrarimexSecSystem
        sys.Init(1033, IsServer)
        Return sys.GetConfigManager()
    End Function

    Friend Function ServerNames(ByVal Cfg As IDrarimexSecConfigMgr) As String()
        Return Cfg.GetServersConfig().Cast(Of SServerConfigData)().Select(Function(s) s.Name).ToArray()
    End Function

    ''' <summary>Clicks a tile of the add wizard's first page, then Next.</summary>
    Friend Function Choose(ByVal Tile As Func(Of Wiz_ChooseOption, SelectionControl)) As Action(Of Form)
        Return Sub(f)
                   Dim wiz As AddWizard = CType(f, AddWizard)
                   Raise(Tile(CType(wiz.Panel1.Controls(0), Wiz_ChooseOption)), "OnClick", EventArgs.Empty)
                   wiz.ButtonNext.PerformClick()
               End Sub
    End Function

    Friend Function ClientConfiguration() As Configuration
        Return New Configuration(False, 1033, Nothing, Nothing)
    End Function

    Friend Function Put(ByVal Id As Integer, ByVal OemId As Integer, ByVal Product As Integer, ByVal LockType As EDrarimexLockType, Optional ByVal Status As ELicenseStatus = ELicenseStatus.ELICENSE_STATUS_ACTIVE) As LicenseRecord
        Put = New LicenseRecord With {.ActivationId = Id, .OemId = OemId, .ProductType = Product, .LockType = LockType, .Status = Status,
            .SerialNumber = "SN" & Id, .DisplayName = "Licence " & Id, .CustomerCode = "CC" & Id, .FilePath = Path.Combine(Path.GetTempPath(), Id & ".lic")}
        LicensingEngine.PutRecord(Put)
    End Function

    Friend Sub Drop(ByVal ParamArray Ids() As Integer)
        For Each id As Integer In Ids
            Try
                LicensingEngine.DeleteLicense(id, "")
            Catch ex As EngineException
            End Try
        Next
    End Sub

    ''' <summary>The engine's record as the security classes hand it to the licence manager.</summary>
    Friend Function InfoOf(ByVal Record As LicenseRecord) As IDrarimexSecLicenseInfo
        LicensingEngine.PutRecord(Record)
        Try
            Dim all As IList = New CDrarimexSecLicenseMgr().GetLicenseInfoCollection(New CDrarimexSecLicenseRequest With {.OemId = -1, .ProductType = -1, .Address = ""})
            Return all.Cast(Of IDrarimexSecLicenseInfo)().First(Function(i) i.ActivationId = Record.ActivationId)
        Finally
            Drop(Record.ActivationId)
        End Try
    End Function

    Friend Function SelectLicence(ByVal Frm As frmLicenseManager, ByVal Id As Integer) As License
        WaitLoaded(Frm)
        Frm.UltraTree1.Nodes(0).Selected = True
        NodeOf(Frm, Id).Selected = True
        Return CType(NodeOf(Frm, Id).Tag, License)
    End Function

    ''' <summary>A licence request as a host program makes it; Nothing when it is refused. The Answers in use answer its licence manager.</summary>
    Friend Function Request(ByVal OemId As Integer, ByVal Product As Integer, Optional ByVal BuildDate As Date = Nothing) As CDrarimexSecLicenseRequest
        Request = New CDrarimexSecLicenseRequest With {.OemId = OemId, .ProductType = Product}
        If Not New GUI().GetLicenseRequestData(1033, Request, If(BuildDate = Nothing, Date.Today, BuildDate).ToOADate()) Then Request = Nothing
    End Function

End Module
