Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports CallaNia.SecSystem.SecClasses
Imports CallaNia.SecSystem.SecInterfaces
Imports Drarimex.Engine
Imports R = CallaNia.SecurityGUI.My.Resources.Resources

Namespace Licensing

    ''' <summary>
    ''' Shares the collection with the activation tests, so none of these run alongside them.
    ''' </summary>
    <Collection("Licence jobs")>
    Public Class LicenseJobTests
        Inherits KeptConfig

        <Fact>
        Public Sub PropertiesFeaturesAndAuthorizedUsersOfAFloatingLicenceOnTheServer()
            ' The features and their names are added in reverse order. The grid below lists "1
            ' One" before "2 Two", so it shows them ordered by feature number.
            Dim floating As LicenseRecord = Put(301, 1, 100, EDrarimexLockType.EDPT_DONGLE_FLOATING_NETWORK)
            floating.Features.AddRange({2, 1})
            floating.FeatureNames.AddRange({"Two", "One"})
            Put(302, 1, 100, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = Open(False)
            Try
                Dim lic As License = SelectLicence(frm, 301)
                Assert.Same(lic, frm.PropertyGrid1.SelectedObject)
                ' The floating licence shows three tabs and the node-locked one shows two.
                Assert.Equal(3, frm.TabControl1.TabPages.Count)
                Assert.Equal({"1 One", "2 Two"}, frm.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(1).Value))

                ' Rows typed into the authorized-users grid are stored by the time another licence
                ' is selected. Saved(True) then reads them back for SN301.
                frm.DataGridViewAuthorizedUsers.Rows.Add("ann@pc1")
                frm.DataGridViewAuthorizedUsers.Rows.Add("bob@pc1")
                SelectLicence(frm, 302)
                Assert.Equal(2, frm.TabControl1.TabPages.Count)
                Assert.Equal({"ann@pc1", "bob@pc1"}, Saved(True).GetAuthorizedUsers("SN301").Cast(Of String)())

                SelectLicence(frm, 301)
                ' Removing the first row and leaving the licence again stores the shorter list.
                frm.DataGridViewAuthorizedUsers.Rows.RemoveAt(0)
                SelectLicence(frm, 302)
                Assert.Equal({"bob@pc1"}, Saved(True).GetAuthorizedUsers("SN301").Cast(Of String)())
            Finally
                ' Runs even when an assertion fails, so later tests find no open form and no
                ' leftover records.
                Shut(frm)
                Drop(301, 302)
            End Try
        End Sub

        <Fact>
        Public Sub DefaultLicenceIsSetAndRemovedFromTheContextMenuAndByDoubleClick()
            ' Two licences of the same OEM and product, so only one of them can be the default.
            Put(311, 41, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(312, 41, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = Open(True)
            Try
                Dim cfg As Configuration = ConfigOf(frm)
                Dim lic As License = SelectLicence(frm, 311)
                ' After CM_Default, the default node shows two left images and the other node
                ' shows one, so the extra image marks the default.
                Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(lic))
                frm.CM_Default.PerformClick()
                Assert.True(cfg.DefaultLicenseExists_OEM_Product_Activation(lic))
                Assert.Equal({2, 1}, {NodeOf(frm, 311).LeftImages.Count, NodeOf(frm, 312).LeftImages.Count})
                ' The saved request for the default carries OEM 41, product 1 and activation id
                ' 311.
                Assert.Contains(Saved(False).DefaultLicenseRequests.Cast(Of CDrarimexSecLicenseRequest)(), Function(d) (d.OemId, d.ProductType, d.ActivationId).Equals((41, 1, 311)))
                ' A second manager shows the same marks, so the default was read back from the
                ' stored configuration.
                Dim other As frmLicenseManager = Open(True)
                Assert.Equal({2, 1}, {NodeOf(other, 311).LeftImages.Count, NodeOf(other, 312).LeftImages.Count})
                Shut(other)

                ' Double-click toggles the default: the first one clears key "41-1" (OEM-product)
                ' and the second sets it again.
                Raise(frm.UltraTree1, "OnDoubleClick", EventArgs.Empty)
                Assert.False(cfg.DefaultLicenses.ContainsKey("41-1"))
                Assert.Equal(1, NodeOf(frm, 311).LeftImages.Count)
                Raise(frm.UltraTree1, "OnDoubleClick", EventArgs.Empty)
                Assert.Equal(2, NodeOf(frm, 311).LeftImages.Count)

                SelectLicence(frm, 311)
                ' The context menu removes the default that the second double-click set.
                frm.CM_RemoveDefault.PerformClick()
                Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(lic))
            Finally
                Shut(frm)
                Drop(311, 312)
            End Try
        End Sub

        <Fact>
        Public Sub PrintRenameAndDeleteWithItsAuthorizedUsers()
            Dim rec As LicenseRecord = Put(321, 42, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            ' Gives the record a real file path. The file is deleted in Finally.
            rec.FilePath = Path.GetTempFileName()
            Dim frm As frmLicenseManager = Open(True)
            Try
                Dim lic As License = SelectLicence(frm, 321)
                ' Print raises one prompt, which is answered with Cancel. The print text is
                ' checked directly afterwards.
                Using answers As New Answers(DialogResult.Cancel)
                    frm.CM_Print.PerformClick()
                    Assert.Single(answers.Texts)
                End Using
                ' The serial appears as "label: SN321" followed by a line break.
                Assert.Contains(R.property_serialnumber_displayname & ": SN321" & Environment.NewLine, lic.GetPrintText())

                lic.DisplayName = "Renamed"
                ' The event args carry the old name as the old value. The handler writes the new
                ' name to the record, and after the reload the tree node shows it too.
                Raise(frm.PropertyGrid1, "OnPropertyValueChanged", New PropertyValueChangedEventArgs(Nothing, "Licence 321"))
                WaitLoaded(frm)
                Assert.Equal({"Renamed", "Renamed"}, {rec.DisplayName, NodeOf(frm, 321).Text})

                ' An authorized user is added so the delete can be shown to clear it.
                ConfigOf(frm).oSecConfigMgr.AddToAuthorizedList("bob@pc2", "SN321")
                SelectLicence(frm, 321)
                Using answers As New Answers(DialogResult.Yes)
                    ' The confirmation reads "delete text, name, are-you-sure text" and is
                    ' answered Yes.
                    frm.CM_Delete.PerformClick()
                    Assert.Equal(R.Deletelicense & " Renamed, " & R.AreYouSure, Assert.Single(answers.Texts))
                End Using
                WaitLoaded(frm)
                Assert.Null(NodeOf(frm, 321))
                ' Deleting the licence also empties its authorized-user list and removes it from
                ' the engine's query result.
                Assert.Empty(ConfigOf(frm).oSecConfigMgr.GetAuthorizedUsers("SN321"))
                Assert.DoesNotContain(LicensingEngine.QueryLicenses("", 0), Function(r) r.ActivationId = 321)
            Finally
                Shut(frm)
                Drop(321)
                File.Delete(rec.FilePath)
            End Try
        End Sub

        <Fact>
        Public Sub BorrowReturnRenewAndReleaseAreRefusedWithTheErrorShown()
            ' 331 is a borrowable node-locked licence. 332 is a network client whose lease ends
            ' tomorrow, which is what return and renew act on.
            Put(331, 43, 1, EDrarimexLockType.EDPT_NODELOCK_MAC).Borrowable = True
            Put(332, 43, 2, EDrarimexLockType.eLT_NETWORK_CLIENT).LeaseExpiryUTC = Date.UtcNow.AddDays(1)
            Dim frm As frmLicenseManager = Open(True)
            Try
                ' One OK for each of the four refusal messages.
                Using answers As New Answers(DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK)
                    SelectLicence(frm, 331)
                    frm.CM_BorrowLicense.PerformClick()
                    SelectLicence(frm, 331)
                    ' Release is called through its private click handler by reflection, passing
                    ' the menu item as the sender.
                    frm.GetType().GetMethod("ReleaseLicenseToolStripMenuItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm.CM_ReleaseLicense, EventArgs.Empty})
                    SelectLicence(frm, 332)
                    frm.CM_ReturnBorrowedLicesne.PerformClick()
                    SelectLicence(frm, 332)
                    frm.CM_RenewBorrowedLicense.PerformClick()
                    ' Only each message's first line is compared, giving the action's error text
                    ' and the licence name. Every full text must also contain "refused".
                    Assert.Equal({R.ErrorBorrowingLicense & " Licence 331", R.ErrorFreeingLicense & " Licence 331", R.ErrorReturningLicense & " Licence 332", R.ErrorRenewedLicense & " Licence 332"},
                                 answers.Texts.Select(Function(t) t.Split(vbLf(0))(0)))
                    Assert.All(answers.Texts, Sub(t) Assert.Contains("refused", t))
                End Using
            Finally
                Shut(frm)
                Drop(331, 332)
            End Try
        End Sub

        <Fact>
        Public Sub DeactivationIsConfirmedThenRefusedByTheEngineAndTheWizardEnds()
            Put(341, 44, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = Open(True)
            ' Written inside the wizard callback and checked after the menu click returns.
            Dim confirm As String = Nothing
            Dim finishAfterRefusal As Boolean = True
            Try
                SelectLicence(frm, 341)
                ' Handles the deactivation wizard. It keeps the confirmation text, presses Next,
                ' records whether Next is still enabled after the refusal, then cancels.
                Dim deactivate As Action(Of Form) =
                    Sub(f)
                        Dim wiz As DeactivateWizard = CType(f, DeactivateWizard)
                        confirm = CType(wiz.Panel1.Controls(0), Wiz_ConfrimDeActivation).TextBox1.Text
                        wiz.ButtonNext.PerformClick()
                        finishAfterRefusal = wiz.ButtonNext.Enabled
                        wiz.ButtonCancel.PerformClick()
                    End Sub
                Using answers As New Answers(deactivate, DialogResult.OK)
                    frm.CM_DeactivateLicense.PerformClick()
                    ' The refusal text begins with the error header and a blank line.
                    Assert.StartsWith(R.ErrorDeactivatingLicense & vbLf & vbLf, Assert.Single(answers.Texts))
                End Using
                ' The confirmation is the resource text with [LicenseName] replaced by the
                ' licence's display name.
                Assert.Equal(Replace(R.DeactivationConfirm, "[LicenseName]", "Licence 341"), confirm)
                Assert.False(finishAfterRefusal)
            Finally
                Shut(frm)
                Drop(341)
            End Try
        End Sub

        <Fact>
        Public Sub LicenceRequestReturnsTheChosenLicencesData()
            Put(351, 45, 5, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Try
                Using answers As New Answers(CloseWhenLoaded())
                    ' Product 5 of OEM 45 has a single licence, so it is returned with no prompt.
                    Dim result As CDrarimexSecLicenseRequest = Request(45, 5)
                    ' A local licence gives port 0 and an empty address.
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
        Inherits KeptConfig

        <Fact>
        Public Sub LicenceRequestStopsForAMissingLockAnExpiryOrAnSmcDateNotAfterTheBuildDate()
            ' Three products of OEM 46: one with its lock missing, one that expired yesterday, and
            ' one whose SMC date equals the date passed to Request.
            Put(361, 46, 1, EDrarimexLockType.EDPT_NODELOCK_MAC, ELicenseStatus.ELICENSE_STATUS_LOCKMISSING)
            Put(362, 46, 2, EDrarimexLockType.EDPT_NODELOCK_MAC).ExpiryDate = Date.Today.AddDays(-1)
            Put(363, 46, 3, EDrarimexLockType.EDPT_NODELOCK_MAC).SmcExpiryDate = New Date(2020, 5, 1)
            Try
                ' Each case yields Nothing and exactly one matching message. An SMC date equal to
                ' the date passed in is refused, so it must be strictly later.
                For Each item As (Product As Integer, Text As String) In {(1, R.MissingLock), (2, R.LicenseExpired), (3, R.SMCExpired)}
                    Using answers As New Answers(CloseWhenLoaded(), DialogResult.Cancel)
                        Assert.Null(Request(46, item.Product, New Date(2020, 5, 1)))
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
                ' With no licence selected, the question is answered Yes and the first available
                ' licence, 371, is taken.
                Using answers As New Answers(CloseWhenLoaded(), DialogResult.Yes)
                    Assert.Equal(371, Request(47, 1).ActivationId)
                    Assert.Equal(R.ValidLicenseNotSelected & vbLf & vbLf & R.UseFirstAvailableLicense, Assert.Single(answers.Texts))
                End Using
                ' Selecting 372 while the manager loads makes it the result without any prompt.
                Using answers As New Answers(CloseWhenLoaded(Sub(m) NodeOf(m, 372).Selected = True))
                    Assert.Equal(372, Request(47, 1).ActivationId)
                    Assert.Empty(answers.Texts)
                End Using
            Finally
                Drop(371, 372)
            End Try
        End Sub

        <Fact>
        Public Sub OnLoadingOnlyTheSingleLicenceOfAKindBecomesItsDefault()
            ' OEM 48 product 1 has two licences, product 2 has one, and 384 is OEM 1 product 48.
            ' Keys are "OEM-product", so "1-48" and "48-1" are different keys.
            Put(381, 48, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(382, 48, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(383, 48, 2, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(384, 1, 48, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Dim frm As frmLicenseManager = Open(True)
            Try
                Dim defaults As Hashtable = ConfigOf(frm).DefaultLicenses
                ' Two licences of one kind get no automatic default, while each single licence
                ' does.
                Assert.False(defaults.ContainsKey("48-1"))
                Assert.Equal(383, CType(defaults("48-2"), CDrarimexSecLicenseRequest).ActivationId)
                Assert.Equal(384, CType(defaults("1-48"), CDrarimexSecLicenseRequest).ActivationId)
            Finally
                Shut(frm)
                Drop(381, 382, 383, 384)
            End Try
        End Sub

        <Fact>
        Public Sub BundleLicencesShowOnlyOnTheServerAndOthersOnlyOnTheClient()
            Put(391, 1, 100, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Put(392, 49, 1, EDrarimexLockType.EDPT_NODELOCK_MAC)
            Try
                For Each isClient As Boolean In {True, False}
                    Dim frm As frmLicenseManager = Open(isClient)
                    ' The client (Open(True)) shows only 392, and the server view shows only 391
                    ' with OEM 1 and product 100.
                    Assert.Equal({Not isClient, isClient}, {NodeOf(frm, 391) IsNot Nothing, NodeOf(frm, 392) IsNot Nothing})
                    Shut(frm)
                Next
            Finally
                Drop(391, 392)
            End Try
        End Sub

        ''' <summary>
        ''' Builds a server of the given type at port 7001 under a Servers parent of the
        ''' configuration, and adds a licence made from the record. The licence can then reach its
        ''' server and configuration.
        ''' </summary>
        Private Shared Function LicenceOn(ByVal Cfg As Configuration, ByVal Type As Server.eServerType, ByVal Address As String, ByVal Record As LicenseRecord) As License
            Dim srv As New Server(New SServerConfigData With {.Name = "s", .Address = Address, .Port = 7001}, Cfg.oSecConfigMgr, Type)
            srv.Parent = New Servers With {.Parent = Cfg}
            LicenceOn = New License(InfoOf(Record))
            srv.Licences.Add(LicenceOn)
        End Function

        ''' <summary>
        ''' OEM 50 and product 3 are fixed, so every record here maps to default key "50-3". The
        ''' serial is "SN" plus the id.
        ''' </summary>
        Private Shared Function Rec(ByVal Id As Integer, Optional ByVal LockType As EDrarimexLockType = EDrarimexLockType.EDPT_NODELOCK_MAC) As LicenseRecord
            Return New LicenseRecord With {.ActivationId = Id, .OemId = 50, .ProductType = 3, .LockType = LockType, .SerialNumber = "SN" & Id}
        End Function

        <Fact>
        Public Sub DefaultLicenceIsKeyedByOemAndProductAndMatchedByActivationIdAndServer()
            Dim cfg As Configuration = ClientConfiguration()
            ' A server licence as default stores the server's address, its port 7001 and the
            ' activation id.
            cfg.SetDefaultLicense(LicenceOn(cfg, Server.eServerType.Server, "LicHost", Rec(901)))
            Dim stored As CDrarimexSecLicenseRequest = CType(cfg.DefaultLicenses("50-3"), CDrarimexSecLicenseRequest)
            Assert.Equal({"LicHost", "7001", "901"}, {stored.Address, stored.Port.ToString(), stored.ActivationId.ToString()})
            ' The address compare ignores case, so "lichost" matches "LicHost". Another address or
            ' activation id does not match, but the OEM and product check alone still finds a
            ' default.
            Assert.True(cfg.DefaultLicenseExists_OEM_Product_Activation(LicenceOn(cfg, Server.eServerType.Server, "lichost", Rec(901))))
            Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(LicenceOn(cfg, Server.eServerType.Server, "other", Rec(901))))
            Assert.False(cfg.DefaultLicenseExists_OEM_Product_Activation(LicenceOn(cfg, Server.eServerType.Server, "LicHost", Rec(902))))
            Assert.True(cfg.DefaultLicenseExists_OEM_Product(LicenceOn(cfg, Server.eServerType.Server, "other", Rec(902))))

            ' A local licence replaces the same key with an empty address and port 0.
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
            ' A network client with a lease ending tomorrow, shared by the local and remote cases.
            Dim borrowed As LicenseRecord = Rec(911, EDrarimexLockType.eLT_NETWORK_CLIENT)
            borrowed.LeaseExpiryUTC = Date.UtcNow.AddDays(1)
            Dim ours As LicenseRecord = Rec(912)
            ' Carries this machine's client id, which is what allows release on the remote server.
            ours.ClientId = CDrarimexSecUtils.ClientId

            Dim local As License = LicenceOn(cfg, Server.eServerType.Local, "", Rec(910))
            Dim localBorrowed As License = LicenceOn(cfg, Server.eServerType.Local, "", borrowed)
            Dim localHost As License = LicenceOn(cfg, Server.eServerType.ServerLocalHost, "localhost", Rec(913))
            Dim remote As License = LicenceOn(cfg, Server.eServerType.Server, "LicHost", borrowed)
            Dim remoteOurs As License = LicenceOn(cfg, Server.eServerType.Server, "LicHost", ours)
            ' The returned flags are CanDelete, CanRename, IsBorrowedIn and CanRelease, in that
            ' order.
            Dim check As Func(Of License, Boolean()) = Function(l) {l.CanDelete(), l.CanRename(), l.IsBorrowedIn(), l.CanRelease()}

            ' Local allows delete and rename. Local borrowed allows only rename and counts as
            ' borrowed in. Local host on a client allows nothing. A remote borrowed record allows
            ' nothing. Remote with our client id allows only release.
            Assert.Equal({True, True, False, False}, check(local))
            Assert.Equal({False, True, True, False}, check(localBorrowed))
            Assert.Equal({False, False, False, False}, check(localHost))
            Assert.Equal({False, False, False, False}, check(remote))
            Assert.Equal({False, False, False, True}, check(remoteOurs))
            ' Once the configuration is a server, the local-host licence gets the same flags as a
            ' local one.
            cfg.IsServer = True
            Assert.Equal({True, True, False, False}, check(localHost))
        End Sub

        <Fact>
        Public Sub NodePathIsTheFolderBelowThePoolOrTheBorrowedFolder()
            ' The pool path ends with a separator.
            Dim pool As String = Path.Combine(Path.GetTempPath(), "pool") & Path.DirectorySeparatorChar
            Dim cfg As Configuration = ClientConfiguration()
            Dim inPool As LicenseRecord = Rec(921)
            inPool.LicensePoolPath = pool
            inPool.FilePath = Path.Combine(pool, "Group", "x.lic")
            Dim noPool As LicenseRecord = Rec(922)
            noPool.FilePath = inPool.FilePath
            Dim borrowed As LicenseRecord = Rec(923, EDrarimexLockType.eLT_NETWORK_CLIENT)
            borrowed.LeaseExpiryUTC = Date.UtcNow.AddDays(1)

            ' Inside the pool the node path is the folder between the pool and the file, here
            ' "Group". Without a pool path it is empty. A borrowed licence goes under the Borrowed
            ' text.
            Assert.Equal("Group", LicenceOn(cfg, Server.eServerType.Local, "", inPool).NodePath)
            Assert.Equal("", LicenceOn(cfg, Server.eServerType.Local, "", noPool).NodePath)
            Assert.Equal(R.Borrowed, LicenceOn(cfg, Server.eServerType.Local, "", borrowed).NodePath)
        End Sub

        <Fact>
        Public Sub ExpiryAndLeaseTextsShowNoneExpiredOrTheDate()
            ' The largest date value means no expiry: the expiry shows "N/A" and the SMC and lease
            ' texts show the na resource.
            Dim never As LicenseRecord = Rec(931)
            never.ExpiryDate = New Date(9999, 12, 31)
            never.SmcExpiryDate = never.ExpiryDate
            never.LeaseExpiryUTC = never.ExpiryDate
            Dim dated As LicenseRecord = Rec(932)
            ' A past expiry gets the long date plus the EXPIRED text in parentheses. A future SMC
            ' date shows only the long date, and the lease shows the long date and long time.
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
