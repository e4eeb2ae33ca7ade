Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports CallaNia.SecSystem.SecClasses
Imports CallaNia.SecSystem.SecInterfaces
Imports Drarimex.Engine
Imports Infragistics.Win.UltraWinTree
Imports R = CallaNia.SecurityGUI.My.Resources.Resources

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace Manager

    ''' <summary>
    ''' Not in the licence jobs collection, but parallel runs are turned off for the whole assembly,
    ''' so it never overlaps them.
    ''' </summary>
    Public Class ManagerJobTests
        Inherits KeptConfig

        <Fact>
        Public Sub ClientManagerShowsConfigurationAndLocalAndTheRefreshFeedback()
            ' Filled inside the load callback, because the modal call returns only after the
            ' window has closed.
            Dim root As UltraTreeNode = Nothing
            Dim output As String = Nothing
            Using answers As New Answers(CloseWhenLoaded(Sub(frm)
                                                             root = frm.UltraTree1.Nodes(0)
                                                             output = frm.TextBoxOutput.Text
                                                         End Sub))
                Call New GUI().OpenClientLicenseManagerModal(1033)
            End Using
            ' The root is the configuration, its first child is the Local node tagged with a Local
            ' server, and the output shows both the refresh start and completion texts.
            Assert.Equal(R.Configuration, root.Text)
            Assert.Equal(R.Local, root.Nodes(0).Text)
            Assert.Equal(Server.eServerType.Local, CType(root.Nodes(0).Tag, Server).ServerType)
            Assert.Contains(R.BeginRefresh, output)
            Assert.Contains(R.RefreshComplete, output)
        End Sub

        <Fact>
        Public Sub ServerManagerStartsAndStopsTheServiceFromToolbarAndContextMenu()
            ' A localhost server entry on the configured server port is saved first, and the
            ' service is stopped so the first click starts it.
            Dim cfg As IDrarimexSecConfigMgr = Saved(True)
            cfg.AddServerConfig(New SServerConfigData With {.Name = "localhost", .Address = "localhost", .Port = cfg.ServerPort})
            cfg.Save()
            LicensingEngine.StopService()
            Dim seen As New List(Of (Text As String, Running As Boolean))
            Dim clicks As Action(Of frmLicenseManager) =
                Sub(frm)
                    ' The node is looked up again after every reload, so a node from before the
                    ' reload is never used.
                    Dim host As Func(Of UltraTreeNode) = Function() NodeOf(frm, Function(t) TypeOf t Is ServerLocalHost)
                    ' The order is toolbar start, menu stop, menu start, toolbar stop. The state
                    ' alternates, and each step records the node text and whether the service
                    ' runs.
                    For Each click As ToolStripItem In {frm.TB_StartServer, frm.CM_StopService, frm.CM_StartService, frm.TB_StopServer}
                        host().Selected = True
                        click.PerformClick()
                        WaitLoaded(frm)
                        seen.Add((host().Text, LicensingEngine.ServiceRunning))
                    Next
                End Sub
            Try
                Using answers As New Answers(CloseWhenLoaded(clicks))
                    Call New GUI().OpenServerLicenseManagerModal(1033)
                End Using
                ' The node text is the server name followed by the state text in parentheses.
                Dim stopped As String = "localhost (" & R.STOPPED & ")", started As String = "localhost (" & R.STARTED & ")"
                Assert.Equal({(started, True), (stopped, False), (started, True), (stopped, False)}, seen)
            Finally
                ' The service is stopped again even when the test fails.
                LicensingEngine.StopService()
            End Try
        End Sub

        <Fact>
        Public Sub ConfigurationFoldersAndLogLevelChangeInTheGridAndPersistAMissingFolderIsRefused()
            Dim frm As frmLicenseManager = Open(True)
            Dim cfg As Configuration = ConfigOf(frm)
            ' Kept to show that the refused folder leaves the log folder unchanged.
            Dim logFolder As String = cfg.LogFolder
            Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "lm-licences")).FullName
            Try
                Assert.Same(cfg, frm.PropertyGrid1.SelectedObject)
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(cfg)
                ' Setting values through TypeDescriptor runs the same setters that the property
                ' grid uses.
                props("LicenseFolder").SetValue(cfg, dir)
                props("LogLevel").SetValue(cfg, EDrarimexLogLevel.eDebug)
                Using answers As New Answers(DialogResult.OK)
                    ' A folder that does not exist is refused with the default
                    ' DirectoryNotFoundException message.
                    props("LogFolder").SetValue(cfg, Path.Combine(dir, "missing"))
                    Assert.Equal({New DirectoryNotFoundException().Message}, answers.Texts)
                End Using
                Dim stored As IDrarimexSecConfigMgr = Saved(False)
                ' The licence folder and log level were stored, while the log folder kept its old
                ' value.
                Assert.Equal((dir, logFolder, EDrarimexLogLevel.eDebug), (stored.LicenseDirPath, stored.LogDirPath, stored.LogLevel))
            Finally
                Shut(frm)
            End Try
        End Sub

        <Fact>
        Public Sub ServerConnectionIsAddedByTheWizardEditedInTheGridAndDeleted()
            Dim frm As frmLicenseManager = Open(True)
            Dim blankRefused As Boolean
            Dim browsed As String() = Nothing
            Try
                Dim wizard As Action(Of Form) =
                    Sub(f)
                        ' Choose gives an action that selects SC_AddServer, and it is applied to
                        ' the wizard before the page is used.
                        Choose(Function(p) p.SC_AddServer)(f)
                        Dim wiz As AddWizard = CType(f, AddWizard)
                        Dim page As Wiz_AddServer = CType(wiz.Panel1.Controls(0), Wiz_AddServer)
                        ' Checking the box fills the browse tree. One node is expected: the user's
                        ' domain with 0 children.
                        page.CheckBox1.Checked = True
                        browsed = page.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & n.Nodes.Count).ToArray()
                        page.TextBoxServer.Text = "lichost.test"
                        page.TextBoxName.Text = "Office"
                        ' A port of "abc" makes the first Next show the invalid-port message. Wait
                        ' polls until Next is enabled before clicking.
                        page.TextBoxPort.Text = "abc"
                        Wait(Function() wiz.ButtonNext.Enabled)
                        wiz.ButtonNext.PerformClick()
                        page.TextBoxServer.Text = ""
                        page.TextBoxPort.Text = "7001"
                        ' Calling CanPerformNextStep directly with a blank server shows the
                        ' blank-server message, which is the second answered text.
                        blankRefused = Not page.CanPerformNextStep()
                        page.TextBoxServer.Text = "lichost.test"
                        Wait(Function() wiz.ButtonNext.Enabled)
                        wiz.ButtonNext.PerformClick()
                    End Sub
                Using answers As New Answers(wizard, DialogResult.OK, DialogResult.OK)
                    frm.TB_AddWizard.PerformClick()
                    Assert.Equal({R.InvalidPortNumber, R.ServerCannotBeBlank}, answers.Texts)
                    Assert.True(blankRefused)
                    Assert.Equal({Environment.UserDomainName & "0"}, browsed)
                End Using
                WaitLoaded(frm)
                Dim office As Func(Of UltraTreeNode) = Function() NodeOf(frm, Function(t) TypeOf t Is ServerServer AndAlso CType(t, Server).Address = "lichost.test")
                Dim node As UltraTreeNode = office()
                Assert.Equal("Office", node.Text)
                Dim added As SServerConfigData = Saved(False).GetServersConfig().Cast(Of SServerConfigData)().Single(Function(s) s.Name = "Office")
                ' The new entry is stored with port 7001 and is active.
                Assert.Equal(("lichost.test", 7001, False), (added.Address, added.Port, added.Inactive))

                Dim srv As Server = CType(node.Tag, Server)
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(srv)
                Using answers As New Answers(DialogResult.OK)
                    ' Setting Active to False is stored as Inactive True. The port change shows
                    ' the restart message, which is the only message in this block.
                    props("Active").SetValue(srv, False)
                    props("Port").SetValue(srv, 7002)
                    ' A blank name is saved, so a later save of another setting keeps the server.
                    props("Name").SetValue(srv, "")
                    ' Setting LogLevel to its own value triggers another save, which shows that
                    ' the blank name did not drop the server.
                    TypeDescriptor.GetProperties(ConfigOf(frm))("LogLevel").SetValue(ConfigOf(frm), ConfigOf(frm).LogLevel)
                    Assert.Equal("", Saved(False).GetServersConfig().Cast(Of SServerConfigData)().Single(Function(s) s.Address = "lichost.test").Name)
                    props("Name").SetValue(srv, "Office2")
                    Assert.Equal({R.YouMustRestartServerForPortChangeToTakeAffect}, answers.Texts)
                End Using
                Dim edited As SServerConfigData = Saved(False).GetServersConfig().Cast(Of SServerConfigData)().Single(Function(s) s.Address = "lichost.test")
                Assert.Equal(("Office2", 7002, True), (edited.Name, edited.Port, edited.Inactive))

                ' Deleting asks "delete text, name, are-you-sure text", and Yes removes the node
                ' and the stored entry.
                node.Selected = True
                Using answers As New Answers(DialogResult.Yes)
                    frm.CM_Delete.PerformClick()
                    Assert.Equal({R.DeleteServer & " Office2, " & R.AreYouSure}, answers.Texts)
                End Using
                WaitLoaded(frm)
                Assert.Null(office())
                Assert.DoesNotContain("Office2", ServerNames(Saved(False)))
            Finally
                Shut(frm)
            End Try
        End Sub

        <Fact>
        Public Sub LicenceFileFromTheWizardOrDroppedReachesTheEngineWhichRefusesIt()
            Dim file As String = Path.Combine(Path.GetTempPath(), "lm-job.dptlic")
            ' The content is plain text, so the engine refuses the file.
            IO.File.WriteAllText(file, "licence")
            Dim frm As frmLicenseManager = Open(True)
            Try
                Dim nodes As Integer = TreeUtilities.AllNodes(frm.UltraTree1).Count
                ' The refusal is the header, a blank line, the path, a blank line, then the
                ' engine's text naming the file.
                Dim refusal As String = R.ErrorAddingLicenseFile & vbLf & vbLf & file & vbLf & vbLf & "The licence file could not be verified: lm-job.dptlic"
                ' The answers pick the add-licence-file option, supply the file path, then
                ' acknowledge the refusal.
                Using answers As New Answers(Choose(Function(p) p.SC_AddLicenseFile), file, DialogResult.OK)
                    frm.TB_AddWizard.PerformClick()
                    Assert.Equal({refusal}, answers.Texts)
                End Using
                Using answers As New Answers(DialogResult.OK)
                    ' Two files are dropped, but only one refusal appears, so only the .dptlic
                    ' file is passed to the engine.
                    Dim drag As New DragEventArgs(New DataObject(DataFormats.FileDrop, {file, Path.ChangeExtension(file, ".txt")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
                    Raise(frm, "OnDragEnter", drag)
                    Raise(frm, "OnDragOver", drag)
                    Assert.Equal(DragDropEffects.Copy, drag.Effect)
                    Raise(frm, "OnDragDrop", drag)
                    Assert.Equal({refusal}, answers.Texts)
                End Using
                ' The tree keeps its node count, and the output window logs the error with the
                ' file path.
                Assert.Equal(nodes, TreeUtilities.AllNodes(frm.UltraTree1).Count)
                Assert.Contains(R.ErrorAddingLicenseFile & " " & file, frm.TextBoxOutput.Text)
            Finally
                Shut(frm)
                IO.File.Delete(file)
            End Try
        End Sub

        <Fact>
        Public Sub LockingDevicesViewListsThisMachinesLockingDataAndCopiesTheSelectedCode()
            Dim frm As frmLicenseManager = Open(True)
            Dim listed As String() = Nothing
            Try
                Dim view As Action(Of Form) =
                    Sub(f)
                        Dim dlg As ViewLockingDevices = CType(f, ViewLockingDevices)
                        listed = dlg.Wiz_SelectLockingDevice1.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                        ' With no device chosen, the copied code is the first device's.
                        dlg.Wiz_SelectLockingDevice1.TSB_Copy.PerformClick()
                        dlg.ButtonNext.PerformClick()
                    End Sub
                Using answers As New Answers(view)
                    frm.MNU_LockingDevices.PerformClick()
                End Using
                Dim devices As IList(Of LockDevice) = LicensingEngine.GetLockDevices()
                Assert.Equal(devices.Select(Function(d) Utilities.GetLockTypeDescription(d.Type) & " - " & d.Code), listed)
                Assert.Equal(devices(0).Code, Clipboard.GetText())
            Finally
                Shut(frm)
            End Try
        End Sub

        <Fact>
        Public Sub LicenceRequestWithoutALicenceAsksToActivateOneAndReturnsFalseOnNoOrAfterTheWizardOnYes()
            ' OEM 61 has no licence, so the call asks whether to activate one.
            Dim request As New CDrarimexSecLicenseRequest With {.OemId = 61, .ProductType = 1}
            Dim question As String = R.NoValidLicensesAvailable & vbLf & vbLf & R.WouldYouLikeToActivateANewLicense
            Using answers As New Answers(CloseWhenLoaded(), DialogResult.No)
                ' Answering No returns False, and ActivationId is -1 afterwards.
                Assert.False(New GUI().GetLicenseRequestData(1033, request, Date.Today.ToOADate()))
                Assert.Equal({question}, answers.Texts)
            End Using
            Assert.Equal(-1, request.ActivationId)

            Dim wizards As Integer
            Dim cancel As Action(Of Form) = Sub(f)
                                                wizards += 1
                                                CType(f, AddWizard).ButtonCancel.PerformClick()
                                            End Sub
            ' Five answers are queued, but only one question and one wizard appear. Cancelling
            ' that wizard makes the call return False without asking again.
            Using answers As New Answers(CloseWhenLoaded(), DialogResult.Yes, cancel, DialogResult.Yes, cancel)
                Assert.False(New GUI().GetLicenseRequestData(1033, request, Date.Today.ToOADate()))
                Assert.Equal({question}, answers.Texts)
            End Using
            Assert.Equal(1, wizards)
        End Sub

        <Fact>
        Public Sub AboutBoxAndTrustedStorageRepairOpenAndHostCallsTakeTheirOwnErrorPaths()
            Dim frm As frmLicenseManager = Open(True)
            Dim cfg As Configuration = ConfigOf(frm)
            Dim repair As String = Path.Combine(Path.GetTempPath(), "lm-job.tspwd")
            IO.File.WriteAllText(repair, "repair")
            Try
                Dim about As AboutBox1 = Nothing
                Using answers As New Answers(New Action(Of Form)(Sub(f)
                                                                      about = CType(f, AboutBox1)
                                                                      about.ButtonOK.PerformClick()
                                                                  End Sub))
                    frm.MNU_HelpAbout.PerformClick()
                End Using
                Assert.Equal((R.AppNameClient, R.AboutWarning), (about.LabelProductName.Text, about.TextBoxDescription.Text))

                ' Ctrl or Shift with About takes this call.
                Using answers As New Answers(repair, DialogResult.OK)
                    ' The answers supply the repair file path and then acknowledge the refusal,
                    ' and the call returns False.
                    Assert.False(frmTrustedStorageError.ActivateRepairFile(cfg.oSecLicenseMgr))
                    Assert.Equal({R.Errorrepairingtrustedstorage & vbLf & vbLf & "The licensing engine refused the repair of trusted storage with lm-job.tspwd."}, answers.Texts)
                End Using

                Dim missing As String = Path.Combine(Path.GetTempPath(), "lm-missing")
                Using answers As New Answers(DialogResult.OK)
                    ' Help contents and the log file show no message. Only the missing licence
                    ' folder produces one.
                    frm.MNU_HelpContents.PerformClick()
                    frm.MNU_LogFile.PerformClick()
                    ' The folder is set directly on the config manager so that the menu opens a
                    ' path that does not exist.
                    cfg.oSecConfigMgr.LicenseDirPath = missing
                    frm.MNU_LicenseFolder.PerformClick()
                    Assert.Equal({R.InvalidLicenseFolderPath & vbLf & vbLf & missing}, answers.Texts)
                End Using
            Finally
                Shut(frm)
                IO.File.Delete(repair)
            End Try
        End Sub

        <Fact>
        Public Sub WindowLayoutOutputWindowAndToolbarChoicesPersistBetweenOpenings()
            ' Loaded before any change and saved back in Finally, so the stored layout is restored
            ' for later tests.
            Dim before As New UserAppSettings
            Try
                Dim frm As frmLicenseManager = Open(True)
                frm.Bounds = New Rectangle(40, 50, 700, 560)
                frm.UltraTree1.Width = 210
                frm.OutputWindowToolStripMenuItem.Checked = Not before.OutputWindow
                frm.ToolbarToolStripMenuItem.Checked = False
                ' Closing stores bounds, tree width and view choices, and a new settings object
                ' reads them back.
                Shut(frm)
                Dim stored As New UserAppSettings
                Assert.Equal({40, 50, 700, 560, 210}, {stored.LicenseManagerLeft, stored.LicenseManagerTop, stored.LicenseManagerWidth, stored.LicenseManagerHeight, stored.TreeWidth})
                Assert.Equal({Not before.OutputWindow, False}, {stored.OutputWindow, stored.Toolbar})

                ' Reopening applies the stored bounds, width and visibility to the form.
                frm = Open(True)
                Try
                    Assert.Equal(New Rectangle(40, 50, 700, 560), frm.Bounds)
                    Assert.Equal(210, frm.UltraTree1.Width)
                    Assert.Equal({Not before.OutputWindow, False}, {frm.PanelOutput.Visible, frm.ToolStrip1.Visible})
                Finally
                    Shut(frm)
                End Try
            Finally
                before.Save()
            End Try
        End Sub

    End Class

End Namespace
