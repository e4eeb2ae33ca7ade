Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports CallaNia.SecSystem.SecClasses
Imports CallaNia.SecSystem.SecInterfaces
Imports Drarimex.Engine
Imports Infragistics.Win.UltraWinTree
Imports R = CallaNia.SecurityGUI.My.Resources.Resources

Namespace Licensing

    ''' <summary>
    ''' Answers the modal windows that open while it lives: message boxes and print dialogs get
    ''' Answer and their text is kept; a window of the licence manager itself goes to OnForm, run
    ''' from the message loop, on each tick until OnForm returns True. After 30 seconds every window
    ''' it has seen open is closed, so no test waits for a person.
    ''' </summary>
    Public NotInheritable Class ModalAnswers
        Implements IDisposable

        Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 50}
        Private ReadOnly m_Done As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Private ReadOnly m_Until As Date = Date.Now.AddSeconds(30)
        Public ReadOnly Texts As New List(Of String)
        Public Answer As DialogResult = DialogResult.OK
        Public OnForm As Func(Of Form, Boolean)

        Public Sub New()
            m_Timer.Start()
        End Sub

        Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If Not f.Visible OrElse Not m_Done.Add(f) Then Continue For
                If f.GetType().Assembly Is GetType(Form).Assembly Then
                    Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    Texts.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))).Replace(vbCr, ""))
                    f.DialogResult = Answer
                ElseIf Date.Now > m_Until Then
                    f.Close()
                ElseIf OnForm Is Nothing Then
                    m_Done.Remove(f)
                Else
                    Dim shown As Form = f
                    f.BeginInvoke(New Action(Sub() If Not OnForm(shown) Then m_Done.Remove(shown)))
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Timer.Dispose()
        End Sub
    End Class

    ''' <summary>Licence records in the licensing-engine stand-in and the licence manager over them.</summary>
    Friend Module LicenceUi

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

        Friend Sub WaitUntil(ByVal Condition As Func(Of Boolean))
            Dim until As Date = Date.Now.AddSeconds(20)
            Do Until Condition() OrElse Date.Now > until
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
            Assert.True(Condition())
        End Sub

        Friend Function Loaded(ByVal Frm As Form) As Boolean
            Dim manager As frmLicenseManager = TryCast(Frm, frmLicenseManager)
            Return manager IsNot Nothing AndAlso manager.Visible AndAlso manager.UltraTree1.Nodes.Count > 0 AndAlso manager.UltraTree1.Enabled
        End Function

        Friend Function OpenManager(ByVal IsClient As Boolean) As frmLicenseManager
            OpenManager = New frmLicenseManager(-1, -1, IsClient, False, Date.Now)
            OpenManager.Show()
            Dim frm As frmLicenseManager = OpenManager
            WaitUntil(Function() Loaded(frm))
        End Function

        ''' <summary>Drops the defaults the tests' licences got, then closes the manager.</summary>
        Friend Sub CloseManager(ByVal Frm As frmLicenseManager)
            WaitUntil(Function() Loaded(Frm))
            Dim cfg As Configuration = ConfigOf(Frm)
            For Each key As String In cfg.DefaultLicenses.Keys.Cast(Of String)().Where(Function(k) Val(k) >= 40).ToList()
                cfg.DefaultLicenses.Remove(key)
            Next
            cfg.SaveDefaultLicenses()
            Frm.Close()
            Frm.Dispose()
        End Sub

        ''' <summary>Closes the licence manager of a licence request once it has loaded.</summary>
        Friend Function CloseWhenLoaded(ByVal Frm As Form) As Boolean
            If Not Loaded(Frm) Then Return False
            Frm.Close()
            Return True
        End Function

        Friend Function ConfigOf(ByVal Frm As frmLicenseManager) As Configuration
            Return CType(Frm.UltraTree1.Nodes(0).Tag, Configuration)
        End Function

        Friend Function NodeOf(ByVal Frm As frmLicenseManager, ByVal Id As Integer) As UltraTreeNode
            Return TreeUtilities.AllNodes(Frm.UltraTree1).FirstOrDefault(Function(n) TypeOf n.Tag Is License AndAlso CType(n.Tag, License).ActivationId = Id)
        End Function

        Friend Function SelectLicence(ByVal Frm As frmLicenseManager, ByVal Id As Integer) As License
            WaitUntil(Function() Loaded(Frm))
            Frm.UltraTree1.Nodes(0).Selected = True
            NodeOf(Frm, Id).Selected = True
            Return CType(NodeOf(Frm, Id).Tag, License)
        End Function

        Friend Sub Raise(ByVal Target As Object, ByVal OnEvent As String, ByVal e As EventArgs)
            Target.GetType().GetMethod(OnEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {e})
        End Sub

        Friend Function Request(ByVal OemId As Integer, ByVal Product As Integer, ByVal Answers As ModalAnswers, Optional ByVal BuildDate As Date = Nothing) As CDrarimexSecLicenseRequest
            Request = New CDrarimexSecLicenseRequest With {.OemId = OemId, .ProductType = Product}
            If Answers.OnForm Is Nothing Then Answers.OnForm = AddressOf CloseWhenLoaded
            If Not New GUI().GetLicenseRequestData(1033, Request, If(BuildDate = Nothing, Date.Today, BuildDate).ToOADate()) Then Request = Nothing
        End Function

    End Module

    <Collection("Licence jobs")>
    Public Class LicenseJobTests

        <Fact>
        Public Sub PropertiesFeaturesAndAuthorizedUsersOfAFloatingLicenceOnTheServer()
            Dim floating As LicenseRecord = Put(301, 1, 100, EDrarimexLockType.EDPT_DONGLE_FLOATING_NETWORK)
            floating.Features.AddRange({2, 1})
            floating.FeatureNames.AddRange({"Two", "One"})
            Put(302, 1, 100, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = OpenManager(False)
            Try
                Dim lic As License = SelectLicence(frm, 301)
                Assert.Same(lic, frm.PropertyGrid1.SelectedObject)
                Assert.Equal(3, frm.TabControl1.TabPages.Count)
                Assert.Equal({"1 One", "2 Two"}, frm.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(1).Value))

                frm.DataGridViewAuthorizedUsers.Rows.Add("ann@pc1")
                SelectLicence(frm, 302)
                Assert.Equal(2, frm.TabControl1.TabPages.Count)
                Dim saved As New CDrarimexSecSystem
                saved.Init(1033, True)
                Assert.Contains("ann@pc1", saved.GetConfigManager().GetAuthorizedUsers("SN301").Cast(Of String)())
            Finally
                ConfigOf(frm).oSecConfigMgr.RemoveFromAuthorizedList("ann@pc1", "SN301")
                ConfigOf(frm).oSecConfigMgr.Save()
                CloseManager(frm)
                Drop(301, 302)
            End Try
        End Sub

        <Fact>
        Public Sub DefaultLicenceIsSetAndRemovedFromTheContextMenuAndByDoubleClick()
            Put(311, 41, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(312, 41, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = OpenManager(True)
            Try
                Dim cfg As Configuration = ConfigOf(frm)
                Dim lic As License = SelectLicence(frm, 311)
                Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(lic))
                frm.CM_Default.PerformClick()
                Assert.True(cfg.DefaultLicenseExists_OEM_Product_Activation(lic))
                Assert.Equal({2, 1}, {NodeOf(frm, 311).LeftImages.Count, NodeOf(frm, 312).LeftImages.Count})

                Raise(frm.UltraTree1, "OnDoubleClick", EventArgs.Empty)
                Assert.False(cfg.DefaultLicenses.ContainsKey("41-1"))
                Assert.Equal(1, NodeOf(frm, 311).LeftImages.Count)
                Raise(frm.UltraTree1, "OnDoubleClick", EventArgs.Empty)
                Assert.Equal(2, NodeOf(frm, 311).LeftImages.Count)

                SelectLicence(frm, 311)
                frm.CM_RemoveDefault.PerformClick()
                Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(lic))
            Finally
                CloseManager(frm)
                Drop(311, 312)
            End Try
        End Sub

        <Fact>
        Public Sub PrintRenameAndDeleteWithItsAuthorizedUsers()
            Dim rec As LicenseRecord = Put(321, 42, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            rec.FilePath = Path.GetTempFileName()
            Dim frm As frmLicenseManager = OpenManager(True)
            Try
                Dim lic As License = SelectLicence(frm, 321)
                Using answers As New ModalAnswers With {.Answer = DialogResult.Cancel}
                    frm.CM_Print.PerformClick()
                    Assert.Single(answers.Texts)
                End Using
                Assert.Contains(R.property_serialnumber_displayname & ": SN321" & Environment.NewLine, lic.GetPrintText())

                lic.DisplayName = "Renamed"
                Raise(frm.PropertyGrid1, "OnPropertyValueChanged", New PropertyValueChangedEventArgs(Nothing, "Licence 321"))
                WaitUntil(Function() Loaded(frm))
                Assert.Equal({"Renamed", "Renamed"}, {rec.DisplayName, NodeOf(frm, 321).Text})

                ConfigOf(frm).oSecConfigMgr.AddToAuthorizedList("bob@pc2", "SN321")
                SelectLicence(frm, 321)
                Using answers As New ModalAnswers With {.Answer = DialogResult.Yes}
                    frm.CM_Delete.PerformClick()
                    Assert.Equal(R.Deletelicense & " Renamed, " & R.AreYouSure, Assert.Single(answers.Texts))
                End Using
                WaitUntil(Function() Loaded(frm))
                Assert.Null(NodeOf(frm, 321))
                Assert.Empty(ConfigOf(frm).oSecConfigMgr.GetAuthorizedUsers("SN321"))
                Assert.DoesNotContain(LicensingEngine.QueryLicenses("", 0), Function(r) r.ActivationId = 321)
            Finally
                CloseManager(frm)
                Drop(321)
                File.Delete(rec.FilePath)
            End Try
        End Sub

        <Fact>
        Public Sub BorrowReturnRenewAndReleaseAreRefusedWithTheErrorShown()
            Put(331, 43, 1, EDrarimexLockType.EDPT_NODELOCK_MAC).Borrowable = True
            Put(332, 43, 2, EDrarimexLockType.eLT_NETWORK_CLIENT).LeaseExpiryUTC = Date.UtcNow.AddDays(1)
            Dim frm As frmLicenseManager = OpenManager(True)
            Try
                Using answers As New ModalAnswers
                    SelectLicence(frm, 331)
                    frm.CM_BorrowLicense.PerformClick()
                    SelectLicence(frm, 331)
                    frm.GetType().GetMethod("ReleaseLicenseToolStripMenuItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm.CM_ReleaseLicense, EventArgs.Empty})
                    SelectLicence(frm, 332)
                    frm.CM_ReturnBorrowedLicesne.PerformClick()
                    SelectLicence(frm, 332)
                    frm.CM_RenewBorrowedLicense.PerformClick()
                    Assert.Equal({R.ErrorBorrowingLicense & " Licence 331", R.ErrorFreeingLicense & " Licence 331", R.ErrorReturningLicense & " Licence 332", R.ErrorRenewedLicense & " Licence 332"},
                                 answers.Texts.Select(Function(t) t.Split(vbLf(0))(0)))
                    Assert.All(answers.Texts, Sub(t) Assert.Contains("refused", t))
                End Using
            Finally
                CloseManager(frm)
                Drop(331, 332)
            End Try
        End Sub

        <Fact>
        Public Sub DeactivationIsConfirmedThenRefusedByTheEngineAndTheWizardEnds()
            Put(341, 44, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = OpenManager(True)
            Dim confirm As String = Nothing
            Dim finishAfterRefusal As Boolean = True
            Try
                SelectLicence(frm, 341)
                Using answers As New ModalAnswers
                    answers.OnForm = Function(f)
                                         Dim wiz As DeactivateWizard = TryCast(f, DeactivateWizard)
                                         If wiz Is Nothing Then Return False
                                         confirm = CType(wiz.Panel1.Controls(0), Wiz_ConfrimDeActivation).TextBox1.Text
                                         wiz.ButtonNext.PerformClick()
                                         finishAfterRefusal = wiz.ButtonNext.Enabled
                                         wiz.ButtonCancel.PerformClick()
                                         Return True
                                     End Function
                    frm.CM_DeactivateLicense.PerformClick()
                    Assert.StartsWith(R.ErrorDeactivatingLicense & vbLf & vbLf, Assert.Single(answers.Texts))
                End Using
                Assert.Equal(Replace(R.DeactivationConfirm, "[LicenseName]", "Licence 341"), confirm)
                Assert.False(finishAfterRefusal)
            Finally
                CloseManager(frm)
                Drop(341)
            End Try
        End Sub

        <Fact>
        Public Sub LicenceRequestReturnsTheChosenLicencesData()
            Put(351, 45, 5, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Try
                Using answers As New ModalAnswers
                    Dim result As CDrarimexSecLicenseRequest = Request(45, 5, answers)
                    Assert.Equal({351, 45, 5, 0}, {result.ActivationId, result.OemId, result.ProductType, result.Port})
                    Assert.Equal("", result.Address)
                    Assert.Empty(answers.Texts)
                End Using
            Finally
                Drop(351)
            End Try
        End Sub

    End Class

    <Collection("Licence jobs")>
    Public Class LicenceRuleTests

        <Fact>
        Public Sub LicenceRequestStopsForAMissingLockAnExpiryOrAnSmcDateNotAfterTheBuildDate()
            Put(361, 46, 1, EDrarimexLockType.EDPT_NODELOCK_MAC, ELicenseStatus.ELICENSE_STATUS_LOCKMISSING)
            Put(362, 46, 2, EDrarimexLockType.EDPT_NODELOCK_MAC).ExpiryDate = Date.Today.AddDays(-1)
            Put(363, 46, 3, EDrarimexLockType.EDPT_NODELOCK_MAC).SmcExpiryDate = New Date(2020, 5, 1)
            Try
                For Each item As (Product As Integer, Text As String) In {(1, R.MissingLock), (2, R.LicenseExpired), (3, R.SMCExpired)}
                    Using answers As New ModalAnswers With {.Answer = DialogResult.Cancel}
                        Assert.Null(Request(46, item.Product, answers, New Date(2020, 5, 1)))
                        Assert.Equal(item.Text, Assert.Single(answers.Texts))
                    End Using
                Next
            Finally
                Drop(361, 362, 363)
            End Try
        End Sub

        <Fact>
        Public Sub LicenceRequestTakesTheSelectedLicenceElseAsksAndTakesTheFirstAvailable()
            Put(371, 47, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(372, 47, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Try
                Using answers As New ModalAnswers With {.Answer = DialogResult.Yes}
                    Assert.Equal(371, Request(47, 1, answers).ActivationId)
                    Assert.Equal(R.ValidLicenseNotSelected & vbLf & vbLf & R.UseFirstAvailableLicense, Assert.Single(answers.Texts))
                End Using
                Using answers As New ModalAnswers
                    answers.OnForm = Function(f)
                                         If Not Loaded(f) Then Return False
                                         NodeOf(CType(f, frmLicenseManager), 372).Selected = True
                                         Return CloseWhenLoaded(f)
                                     End Function
                    Assert.Equal(372, Request(47, 1, answers).ActivationId)
                    Assert.Empty(answers.Texts)
                End Using
                Using answers As New ModalAnswers With {.Answer = DialogResult.No}
                    Assert.Null(Request(47, 9, answers))
                    Assert.Equal(R.NoValidLicensesAvailable & vbLf & vbLf & R.WouldYouLikeToActivateANewLicense, Assert.Single(answers.Texts))
                End Using
            Finally
                Drop(371, 372)
            End Try
        End Sub

        <Fact>
        Public Sub OnLoadingOnlyTheSingleLicenceOfAKindBecomesItsDefault()
            Put(381, 48, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(382, 48, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(383, 48, 2, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = OpenManager(True)
            Try
                Dim defaults As Hashtable = ConfigOf(frm).DefaultLicenses
                Assert.False(defaults.ContainsKey("48-1"))
                Assert.Equal(383, CType(defaults("48-2"), CDrarimexSecLicenseRequest).ActivationId)
            Finally
                CloseManager(frm)
                Drop(381, 382, 383)
            End Try
        End Sub

        <Fact>
        Public Sub BundleLicencesShowOnlyOnTheServerAndOthersOnlyOnTheClient()
            Put(391, 1, 100, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(392, 49, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Try
                For Each isClient As Boolean In {True, False}
                    Dim frm As frmLicenseManager = OpenManager(isClient)
                    Assert.Equal({Not isClient, isClient}, {NodeOf(frm, 391) IsNot Nothing, NodeOf(frm, 392) IsNot Nothing})
                    CloseManager(frm)
                Next
            Finally
                Drop(391, 392)
            End Try
        End Sub

        Private Shared Function LicenceOn(ByVal Cfg As Configuration, ByVal Type As Server.eServerType, ByVal Address As String, ByVal Record As LicenseRecord) As License
            Dim srv As New Server(New SServerConfigData With {.Name = "s", .Address = Address, .Port = 7001}, Cfg.oSecConfigMgr, Type)
            srv.Parent = New Servers With {.Parent = Cfg}
            LicenceOn = New License(InfoOf(Record))
            srv.Licences.Add(LicenceOn)
        End Function

        Private Shared Function Rec(ByVal Id As Integer, Optional ByVal LockType As EDrarimexLockType = EDrarimexLockType.EDPT_NODELOCK_MAC) As LicenseRecord
            Return New LicenseRecord With {.ActivationId = Id, .OemId = 50, .ProductType = 3, .LockType = LockType, .SerialNumber = "SN" & Id}
        End Function

        <Fact>
        Public Sub DefaultLicenceIsKeyedByOemAndProductAndMatchedByActivationIdAndServer()
            Dim cfg As Configuration = ClientConfiguration()
            cfg.SetDefaultLicense(LicenceOn(cfg, Server.eServerType.Server, "LicHost", Rec(901)))
            Dim stored As CDrarimexSecLicenseRequest = CType(cfg.DefaultLicenses("50-3"), CDrarimexSecLicenseRequest)
            Assert.Equal({"LicHost", "7001", "901"}, {stored.Address, stored.Port.ToString(), stored.ActivationId.ToString()})
            Assert.True(cfg.DefaultLicenseExists_OEM_Product_Activation(LicenceOn(cfg, Server.eServerType.Server, "lichost", Rec(901))))
            Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(LicenceOn(cfg, Server.eServerType.Server, "other", Rec(901))))
            Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(LicenceOn(cfg, Server.eServerType.Server, "LicHost", Rec(902))))
            Assert.True(cfg.DefaultLicenseExists_OEM_Product(LicenceOn(cfg, Server.eServerType.Server, "other", Rec(902))))

            Dim local As License = LicenceOn(cfg, Server.eServerType.Local, "", Rec(902))
            cfg.SetDefaultLicense(local)
            stored = CType(cfg.DefaultLicenses("50-3"), CDrarimexSecLicenseRequest)
            Assert.Equal({"", "0", "902"}, {stored.Address, stored.Port.ToString(), stored.ActivationId.ToString()})
            Assert.True(cfg.DefaultLicenseExists_OEM_Product_Activation(local))
            cfg.RemoveDefaultLicense(local)
            Assert.False(cfg.DefaultLicenseExists_OEM_Product(local))
        End Sub

        <Fact>
        Public Sub DeleteRenameBorrowedInAndReleaseDependOnTheServerType()
            Dim cfg As Configuration = ClientConfiguration()
            Dim borrowed As LicenseRecord = Rec(911, EDrarimexLockType.eLT_NETWORK_CLIENT)
            borrowed.LeaseExpiryUTC = Date.UtcNow.AddDays(1)
            Dim ours As LicenseRecord = Rec(912)
            ours.ClientId = CDrarimexSecUtils.ClientId

            Dim local As License = LicenceOn(cfg, Server.eServerType.Local, "", Rec(910))
            Dim localBorrowed As License = LicenceOn(cfg, Server.eServerType.Local, "", borrowed)
            Dim localHost As License = LicenceOn(cfg, Server.eServerType.ServerLocalHost, "localhost", Rec(913))
            Dim remote As License = LicenceOn(cfg, Server.eServerType.Server, "LicHost", borrowed)
            Dim remoteOurs As License = LicenceOn(cfg, Server.eServerType.Server, "LicHost", ours)
            Dim check As Func(Of License, Boolean()) = Function(l) {l.CanDelete(), l.CanRename(), l.IsBorrowedIn(), l.CanRelease()}

            Assert.Equal({True, True, False, False}, check(local))
            Assert.Equal({False, True, True, False}, check(localBorrowed))
            Assert.Equal({False, False, False, False}, check(localHost))
            Assert.Equal({False, False, False, False}, check(remote))
            Assert.Equal({False, False, False, True}, check(remoteOurs))
            cfg.IsServer = True
            Assert.Equal({True, True, False, False}, check(localHost))
        End Sub

        <Fact>
        Public Sub NodePathIsTheFolderBelowThePoolOrTheBorrowedFolder()
            Dim pool As String = Path.Combine(Path.GetTempPath(), "pool") & Path.DirectorySeparatorChar
            Dim cfg As Configuration = ClientConfiguration()
            Dim inPool As LicenseRecord = Rec(921)
            inPool.LicensePoolPath = pool
            inPool.FilePath = Path.Combine(pool, "Group", "x.lic")
            Dim noPool As LicenseRecord = Rec(922)
            noPool.FilePath = inPool.FilePath
            Dim borrowed As LicenseRecord = Rec(923, EDrarimexLockType.eLT_NETWORK_CLIENT)
            borrowed.LeaseExpiryUTC = Date.UtcNow.AddDays(1)

            Assert.Equal("Group", LicenceOn(cfg, Server.eServerType.Local, "", inPool).NodePath)
            Assert.Equal("", LicenceOn(cfg, Server.eServerType.Local, "", noPool).NodePath)
            Assert.Equal(R.Borrowed, LicenceOn(cfg, Server.eServerType.Local, "", borrowed).NodePath)
        End Sub

        <Fact>
        Public Sub ExpiryAndLeaseTextsShowNoneExpiredOrTheDate()
            Dim never As LicenseRecord = Rec(931)
            never.ExpiryDate = New Date(9999, 12, 31)
            never.SmcExpiryDate = never.ExpiryDate
            never.LeaseExpiryUTC = never.ExpiryDate
            Dim dated As LicenseRecord = Rec(932)
            dated.ExpiryDate = Date.Today.AddDays(-1)
            dated.SmcExpiryDate = Date.Today.AddDays(10)
            dated.LeaseExpiryUTC = New Date(2030, 1, 2, 3, 4, 5)

            Dim a As New License(InfoOf(never))
            Assert.Equal({"N/A", R.na, R.na}, {a.ExpirationDate, a.SmcExpirationDate, a.LeaseExpirationDate})
            Dim b As New License(InfoOf(dated))
            Assert.Equal({dated.ExpiryDate.ToLongDateString() & " (" & R.EXPIRED & ")", dated.SmcExpiryDate.ToLongDateString(), dated.LeaseExpiryUTC.ToLongDateString() & " " & dated.LeaseExpiryUTC.ToLongTimeString()},
                         {b.ExpirationDate, b.SmcExpirationDate, b.LeaseExpirationDate})
        End Sub

    End Class

End Namespace
