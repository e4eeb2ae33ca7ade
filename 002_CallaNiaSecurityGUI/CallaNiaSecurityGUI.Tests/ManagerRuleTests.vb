Imports System.ComponentModel
Imports CallaNia.SecSystem.SecInterfaces
Imports Drarimex.Engine
Imports R = CallaNia.SecurityGUI.My.Resources.Resources

Namespace Manager

    Public Class ManagerRuleTests
        Inherits KeptConfig

        ''' <summary>
        ''' Every entry built here uses the same fixed port, and only a caller that passes True gets
        ''' an inactive entry.
        ''' </summary>
        Private Shared Function Connection(ByVal Name As String, ByVal Address As String, Optional ByVal Inactive As Boolean = False) As SServerConfigData
            Return New SServerConfigData With {.Name = Name, .Address = Address, .Port = 7001, .Inactive = Inactive}
        End Function

        <Fact>
        Public Sub RefreshListsLocalFirstLocalhostByModeAndSkipsInactiveAndFailingServers()
            ' The same scenario runs twice: first with a client Configuration, then with a
            ' ServerConfiguration.
            For Each isServer As Boolean In {False, True}
                Dim cfg As Configuration = If(isServer, New ServerConfiguration(True, 1033, Nothing, Nothing), New Configuration(False, 1033, Nothing, Nothing))
                For Each name As String In ServerNames(cfg.oSecConfigMgr)
                    ' Each saved entry is removed through a record that carries just its name, so
                    ' only the three entries added below are configured.
                    cfg.oSecConfigMgr.RemoveServerConfig(New SServerConfigData With {.Name = name})
                Next
                ' The three entries are a remote host, an entry whose address is localhost, and an
                ' inactive one.
                For Each data As SServerConfigData In {Connection("Remote", "lichost.test"), Connection("LocalHost", "localhost"), Connection("Idle", "idle.test", True)}
                    cfg.oSecConfigMgr.AddServerConfig(data)
                Next
                Dim feedback As New List(Of String)
                ' The collected feedback messages show which servers the refresh contacted, and in
                ' what order.
                AddHandler cfg.OnSetFeedback, Sub(s, e) feedback.Add(e.Message)

                cfg.Servers.Refresh()
                Dim list As List(Of Server) = cfg.Servers.Cast(Of Server)().ToList()
                ' The Local entry always comes first, followed by the configured entries in the
                ' order they were added.
                Assert.Equal({R.Local, "Remote", "LocalHost", "Idle"}, list.Select(Function(s) s.Name))
                ' The localhost entry's class depends on the mode (ServerLocalHost in server mode,
                ' ServerLocalHostClient in client mode), yet the next line expects its ServerType
                ' to be ServerLocalHost in both modes.
                Assert.Equal({GetType(Server), GetType(ServerServer), If(isServer, GetType(ServerLocalHost), GetType(ServerLocalHostClient)), GetType(ServerServer)}, list.Select(Function(s) s.GetType()))
                Assert.Equal(New Server.eServerType() {Server.eServerType.Local, Server.eServerType.Server, Server.eServerType.ServerLocalHost, Server.eServerType.Server}, list.Select(Function(s) s.ServerType).ToArray())
                Assert.Equal({True, True, True, False}, list.Select(Function(s) s.Active))
                ' The filter keeps only the names that have a feedback message starting with
                ' "Server: name". The expected result therefore means the inactive Idle entry
                ' produced no such message.
                Assert.Equal({"Remote", "LocalHost"}, {"Remote", "LocalHost", "Idle"}.Where(Function(n) feedback.Any(Function(m) m.StartsWith(R.Server & ": " & n))))
                ' The refresh must finish with the RefreshComplete message, after any per-server
                ' messages.
                Assert.Equal(R.RefreshComplete, feedback.Last())
            Next
        End Sub

        <Fact>
        Public Sub ProductTimeoutsKeepWholeMinutesBlankMeansNoLimitAndTextIsRefused()
            Dim cfg As New ServerConfiguration(True, 1033, Nothing, Nothing)
            Dim host As New ServerLocalHost(New SServerConfigData With {.Name = "localhost", .Address = "localhost", .Port = cfg.ServerPort}, cfg.oSecConfigMgr, Server.eServerType.ServerLocalHost)
            ' Reading through TypeDescriptor gives the browsable state the property grid sees; the
            ' next line checks that a remote ServerServer hides the same property.
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(host)
            Assert.True(props("BrivorioTngTimeout").IsBrowsable)
            Assert.False(TypeDescriptor.GetProperties(New ServerServer(Connection("Remote", "lichost.test"), cfg.oSecConfigMgr, Server.eServerType.Server))("BrivorioTngTimeout").IsBrowsable)
            ' The value is set as a string through the descriptor, as the property grid would set
            ' it. It is then read back from a freshly loaded config, so this checks what was
            ' saved, not a cached value.
            props("BrivorioTngTimeout").SetValue(host, "45")
            Assert.Equal(("45", 45), (host.BrivorioTngTimeout, Saved(True).GetProductTimeoutLimitInMinutes(55)))
            ' A value of "0" reads back blank.
            host.BrivorioTngTimeout = "0"
            Assert.Equal("", host.BrivorioTngTimeout)
            host.BrivorioTngTimeout = ""
            ' A blank value is stored as -1, which means no limit.
            Assert.Equal(("", -1), (host.BrivorioTngTimeout, Saved(True).GetProductTimeoutLimitInMinutes(55)))
            ' Non-numeric text is refused with an exception whose message is ErrorSaving followed
            ' by the property's display name.
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() host.Brivorio20xxTimeout = "soon")
            Assert.Equal(R.ErrorSaving & " " & R.property_brivorio20xxtimeout_displayname, ex.Message)
        End Sub

        <Fact>
        Public Sub ServerPortShowsInServerModeOnlyAndCannotChangeWhileTheServiceRuns()
            Dim cfg As New ServerConfiguration(True, 1033, Nothing, Nothing)
            ' The original port is kept so the test can show that the refused change left the
            ' saved port untouched.
            Dim before As Integer = cfg.ServerPort
            Try
                Assert.True(TypeDescriptor.GetProperties(cfg)("ServerPort").IsBrowsable)
                Assert.False(TypeDescriptor.GetProperties(New Configuration(False, 1033, Nothing, Nothing))("ServerPort").IsBrowsable)
                ' While the service runs, changing the port shows a message box; Answers replies
                ' OK to it and records its text.
                LicensingEngine.StartService()
                Using answers As New Answers(DialogResult.OK)
                    cfg.ServerPort = before + 1
                    ' Exactly one message appears, and it is the ServiceRunningChangePort text.
                    Assert.Equal({R.ServiceRunningChangePort}, answers.Texts)
                End Using
                Assert.Equal(before, Saved(True).ServerPort)
                LicensingEngine.StopService()
                ' Once the service has stopped, the same change is saved.
                cfg.ServerPort = before + 1
                Assert.Equal(before + 1, Saved(True).ServerPort)
            Finally
                ' Stopping the service again in Finally keeps a failed assertion from leaving it
                ' running for later tests.
                LicensingEngine.StopService()
            End Try
        End Sub

        <Fact>
        Public Sub ABlankLogFolderFallsBackToTempAndIsSaved()
            Dim cfg As New Configuration(False, 1033, Nothing, Nothing)
            cfg.oSecConfigMgr.LogDirPath = ""
            ' Reading LogFolder with a blank path returns the TEMP variable, and the next line
            ' shows that this value is also written to the saved config.
            Assert.Equal(Environment.GetEnvironmentVariable("TEMP"), cfg.LogFolder)
            Assert.Equal(Environment.GetEnvironmentVariable("TEMP"), Saved(False).LogDirPath)
        End Sub

        <Fact>
        Public Sub RegistryValuesComeBackAsTheDefaultsType()
            Dim reg As New cRegistry
            Dim key As String = "Software\CallaNia\Tests"
            reg.SetRegValue(cRegistry.RootNode.CurrentUser, key, "Amount", 12.5D)
            Try
                ' CObj boxes the expected Decimal, so the assertion checks both the value and its
                ' type. Asking with a Decimal default must return a Decimal 12.5.
                Assert.Equal(CObj(12.5D), reg.GetRegValue(cRegistry.RootNode.CurrentUser, key, "Amount", 0D))
            Finally
                ' Finally removes the test key even when the assertion fails.
                reg.DeleteKey(cRegistry.RootNode.CurrentUser, key)
            End Try
        End Sub

        <Fact>
        Public Sub LockTypeDescriptionsNameTheTenKnownCodesAndCallTheRestUnknown()
            Dim known As List(Of String) = {1, 2, 3, 4, 5, 6, 7, 8, 11, 12}.Select(Function(t) Utilities.GetLockTypeDescription(t)).ToList()
            Assert.Equal(10, known.Distinct().Count())
            Assert.DoesNotContain(R.LockTypeUnknown, known)
            ' The list follows the code order 1–8, 11, 12, so index 3 holds code 4 and index 9
            ' holds code 12.
            Assert.Equal((R.LockType4, R.LockType12), (known(3), known(9)))
            ' Every code outside the ten known ones, including 0 and negative codes, maps to
            ' LockTypeUnknown.
            Assert.All({0, 9, 10, 13, -1}, Sub(t) Assert.Equal(R.LockTypeUnknown, Utilities.GetLockTypeDescription(t)))
        End Sub

        <Fact>
        Public Sub XmlEncodingEscapesTheFiveCharactersOnceAndDecodingReversesIt()
            Dim plain As String = "a<b>&c""d'"
            Assert.Equal("a&lt;b&gt;&amp;c&quot;d&apos;", Utilities.EncodeXml(plain))
            Assert.Equal(plain, Utilities.DecodeXml(Utilities.EncodeXml(plain)))
            ' An ampersand that already starts an entity is still escaped, so "&lt;" becomes
            ' "&amp;lt;". Decoding undoes that one level only and gives "&lt;", not "<".
            Assert.Equal("&amp;lt;", Utilities.EncodeXml("&lt;"))
            Assert.Equal("&lt;", Utilities.DecodeXml("&amp;lt;"))
            ' Encoding Nothing returns Nothing, and decoding an empty string returns an empty
            ' string.
            Assert.Equal({Nothing, ""}, {Utilities.EncodeXml(Nothing), Utilities.DecodeXml("")})
        End Sub

    End Class

End Namespace
