/*
 * Drives a WiX Burn bundle through detect, plan and apply, and reflects each engine callback in a
 * WPF MainViewModel shown by MainWindow. Run sets up the view model, reads the display mode and
 * starts detection. OnDetectComplete then either plans the action from the command line (quiet
 * runs) or moves the UI to a licence, modify or install stage, whose buttons call Engine.Plan. The
 * detect callbacks record what is already on the machine in private flags (_clientIsInstalled,
 * _currentVersionIsInstalled, _moreRecentIsInstalled, _installedProduct), and the plan callbacks
 * read those flags together with _plannedAction to choose package and feature states.
 * OnPlanComplete either starts one more detection for a related bundle that had to be removed, or
 * calls Apply. OnApplyComplete and Exit turn the outcome into the process exit code.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows;
using System.Windows.Threading;
using BRIVORIOInstaller;
using Microsoft.Deployment.WindowsInstaller;
using Microsoft.Tools.WindowsInstallerXml;
using Microsoft.Tools.WindowsInstallerXml.Bootstrapper;
using Microsoft.Win32;
using SecurityManager.MBA.ViewModels;
using SecurityManager.MBA.Views;
using SecurityManager.MBA.Properties;
using SecurityManager.MBA.Models;
using System.Security.Policy;
using System.Xml.Linq;
using System.Security.Principal;

namespace SecurityManager.MBA
{
    public class Main : BootstrapperApplication
    {
        /// <summary>
        /// Feature id checked in both OnDetectMsiFeature and OnDetectRelatedMsiPackage; a Local
        /// state found by either one sets _clientIsInstalled.
        /// </summary>
        private const string SecurityClientFeatureName = "ClientManager";
        /// <summary>
        /// The one package whose requested state OnPlanPackageBegin overrides, and before which
        /// OnExecutePackageBegin removes the related product found during detection.
        /// </summary>
        private const string SecurityManagerPackageId = "SecurityManager";
        /// <summary>
        /// Feature whose planned state comes from the ServerBundle numeric variable rather than
        /// from the general rules in OnPlanMsiFeature.
        /// </summary>
        private const string ServerComponentFeatureId = "ServerComponent";
        private MainViewModel _mainVm;
        private Application _application;
        /// <summary>
        /// Product code of a related bundle whose build is in [645, 672). While non-null,
        /// OnPlanRelatedBundle uninstalls that bundle and OnPlanComplete starts detection again
        /// instead of applying.
        /// </summary>
        private string _faultyRelatedBundleId;
        /// <summary>
        /// Set when the second detection is started, so OnDetectRelatedBundle does not capture the
        /// same bundle again and the plan does not repeat.
        /// </summary>
        private bool _faultyRelatedBundleReplanned;
        private MainWindow mainWindow;
        /// <summary>
        /// Filled by Init in Run before any detection, because OnPlanMsiFeature looks up every
        /// planned feature in it.
        /// </summary>
        private FeatureList _features = new FeatureList();
        private bool _clientIsInstalled;
        private bool _currentVersionIsInstalled;
        /// <summary>
        /// Stays Unknown until a plan is requested. Exit treats Unknown with no finished apply as
        /// "nothing was done" and quits with 1626.
        /// </summary>
        private LaunchAction _plannedAction = LaunchAction.Unknown;
        /// <summary>
        /// Set by OnDetectRelatedBundle when a related bundle is newer than this one. Quiet runs
        /// quit on it in OnDetectComplete, and OnPlanPackageBegin uses it to skip the main package.
        /// </summary>
        private bool _moreRecentIsInstalled = false;
        private bool _isComplete;
        /// <summary>
        /// True for the Embedded and None display modes. It decides whether message boxes are shown
        /// and whether OnApplyComplete exits on its own.
        /// </summary>
        public bool Quiet { get; set; }
        public bool EmbeddedToBrivorio { get; set; }
        /// <summary>
        /// True from OnPlanBegin until OnApplyComplete; while it is set, closing the window is
        /// turned into a cancel request instead of an exit.
        /// </summary>
        private bool _isInProcess;
        /// <summary>
        /// Read by OnProgress, which hands a Cancel result back to the engine, and by Exit, which
        /// then reports 1602.
        /// </summary>
        private bool _isCancelRequested;
        private bool _isInstalled;
        /// <summary>
        /// Apply status saved for Exit. A negative value means failure, and it stays 0 if no apply
        /// ran.
        /// </summary>
        private int _finalStatus;
        /// <summary>
        /// The related product found during detection; OnPlanPackageBegin and
        /// OnExecutePackageBegin act on it.
        /// </summary>
        private ProductInstallation _installedProduct;
        /// <summary>
        /// Collects one line per OnError callback. It is shown only when apply ends with a negative
        /// status.
        /// </summary>
        private readonly StringBuilder _errorMessages = new StringBuilder();

        /// <summary>
        /// Entry point called by the engine. Quiet modes never create a WPF Application and only
        /// pump the dispatcher, while the other modes run MainWindow until the application shuts
        /// down.
        /// </summary>
        protected override void Run()
        {
            MainViewModel mainModel = new MainViewModel();
            // The view model raises these events from user actions; each handler either records
            // state or calls into the engine.
            mainModel.CancelRequested += OnUiCancelRequested;
            mainModel.CloseRequested += OnUiCloseRequested;
            mainModel.InstallRequested += OnUiInstallRequested;
            mainModel.RepairRequested += OnUiRepairRequested;
            mainModel.UninstallRequested += OnUiUninstallRequested;
            mainModel.LicenceAcceptRequested += OnLicenceAcceptRequested;
            // Window title comes from the bundle's own name variable.
            mainModel.Title = Engine.StringVariables["WixBundleName"];
            mainWindow = new MainWindow { DataContext = mainModel };
            _mainVm = mainModel;
            // Captured once here. The OS check below reads Command.Display again, so both give the
            // same value.
            var displayMode = Command.Display;

            // A null argument list counts as not embedded. The match is exact and case-sensitive,
            // so "-BRIVORIO" or "/brivorio" are not recognised.
            EmbeddedToBrivorio = Command.GetCommandLineArgs()?.Contains("-brivorio") ?? false;

            if (EmbeddedToBrivorio)
            {
                Engine.Log(LogLevel.Verbose, $"Emdedded state detected: {EmbeddedToBrivorio}");
            }

            // Must run before detection and planning, since OnPlanMsiFeature depends on the
            // feature list.
            _features.Init();

            switch (displayMode)
            {
                // Embedded and None run without a window. Detection starts, and Dispatcher.Run
                // keeps this thread processing until the engine quits, after which Run returns.
                case Display.Embedded:
                case Display.None:
                    Quiet = true;
                    Engine.Detect();
                    Dispatcher.Run();
                    return;
                case Display.Passive:
                    // Passive still shows the window but switches the view model out of active
                    // mode, then falls through to the windowed path below.
                    _mainVm.IsActiveMode = false;
                    break;
            }

            // Created before detection so Shutdown and OnPlanRelatedBundle can post to its
            // dispatcher from engine callbacks.
            _application = new Application();
            Engine.Detect();
            // DetectOS is a property, but reading it does the registry lookups and logging each
            // time.
            string OSRunning = DetectOS;
            Engine.Log(LogLevel.Verbose, "osDetected: " + OSRunning);

            // proceed to install only on supported OS versions
            if (Command.Display == Display.Full && Command.Action == LaunchAction.Install)
            {
                Engine.Log(LogLevel.Verbose, "1: " + OSRunning);
                Engine.Log(LogLevel.Verbose, "2: " + OSRunning);

                switch (OSRunning)
                {
                    case "win10":
                        Engine.Log(LogLevel.Verbose, "Show message for: " + OSRunning);
                        mainWindow.Dispatcher.Invoke(() =>
                        {
                            MessageBox.Show(mainWindow, Resources.Win10OS, Resources.WarningTitle,
                            MessageBoxButton.OK,
                            MessageBoxImage.Asterisk);
                        });
                        break;
                    case "win8":
                        Engine.Log(LogLevel.Verbose, "Show message for: " + OSRunning);
                        if (mainWindow.Dispatcher.Invoke(() =>
                        {
                            return MessageBox.Show(mainWindow, Resources.Win8OS, Resources.WarningTitle,
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Hand);
                        })
                        == MessageBoxResult.OK)
                        {
                            Engine.Quit(1602);
                            return;
                        }
                        break;
                    case "win7":
                        Engine.Log(LogLevel.Verbose, "Show message for: " + OSRunning);
                        if (mainWindow.Dispatcher.Invoke(() =>
                        {
                            return MessageBox.Show(mainWindow, Resources.Win7OS, Resources.WarningTitle,
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Hand);
                        })
                        == MessageBoxResult.OK)
                        {
                            Engine.Quit(1602);
                            return;
                        }
                        break;
                    case "InvalidOS":
                        Engine.Log(LogLevel.Verbose, "Show message for: " + OSRunning);
                        if (mainWindow.Dispatcher.Invoke(() =>
                        {
                            return MessageBox.Show(mainWindow, Resources.InvalidOS, Resources.WarningTitle,
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Hand);
                        })
                        == MessageBoxResult.OK)
                        {
                            Engine.Quit(1602);
                            return;
                        }
                        break;
                    default:
                        break;
                }
            }
            // Blocks until the WPF application shuts down, which Shutdown posts to its dispatcher.
            _application.Run(mainWindow);
            Engine.Quit(1602);
        }

        private void OnLicenceAcceptRequested()
        {
            // Accepting the licence only changes the stage; nothing is planned until the install
            // request arrives.
            _mainVm.CurrentStage = MainWindowStage.Install;
        }

        private void OnUiUninstallRequested()
        {
            // _plannedAction is set before Engine.Plan because OnPlanRelatedBundle,
            // OnPlanMsiFeature and SetPhaseText read it during planning.
            _plannedAction = LaunchAction.Uninstall;
            Engine.Plan(LaunchAction.Uninstall);
        }

        private void OnUiRepairRequested()
        {
            // Same order as for uninstall: record the action first, then plan.
            _plannedAction = LaunchAction.Repair;
            Engine.Plan(LaunchAction.Repair);
        }

        private void OnUiInstallRequested()
        {
            // Also called directly from OnDetectComplete when the licence was already accepted.
            _plannedAction = LaunchAction.Install;
            Engine.Plan(LaunchAction.Install);
        }

        /// <summary>
        /// During plan or apply the close is vetoed and becomes a cancel, which OnProgress passes
        /// to the engine. At any other time Exit chooses the exit code and shuts the UI down.
        /// </summary>
        private void OnUiCloseRequested(CancelEventArgs args)
        {
            if (_isInProcess)
            {
                args.Cancel = true;
                _isCancelRequested = true;
            }
            else
            {
                Exit();
            }
        }

        private void OnUiCancelRequested()
        {
            // Only a flag; the engine sees the cancel at the next OnProgress callback.
            _isCancelRequested = true;
        }

        /// <summary>
        /// Decides what happens once detection finishes: quiet runs plan right away or quit, while
        /// interactive runs pick the stage shown to the user.
        /// </summary>
        protected override void OnDetectComplete(DetectCompleteEventArgs args)
        {
            base.OnDetectComplete(args);
            // do not show interactive UI when launched in passive mode (that happend in emdeddeded state)

            // if more recent is detected, bypass the UI and exit
            if (Quiet && _moreRecentIsInstalled)
            {
                // A quiet run that finds a newer bundle ends with success (0), unless this bundle
                // was itself launched as an upgrade of a related bundle.
                if (Command.Relation != RelationType.Upgrade)
                {
                    Engine.Quit(0);
                    return;
                }
            }

            // A failed detection in a quiet run passes the engine's status straight through as the
            // exit code.
            if (Quiet && args.Status != 0)
            {
                Engine.Quit(args.Status);
                return;
            }

            if (Quiet)
            {
                // OnPlanMsiFeature and OnPlanRelatedBundle read the action from _plannedAction.
                _plannedAction = Command.Action;
                // Quiet runs plan whatever action the command line asked for.
                Engine.Plan(Command.Action);
            }
            else
            {
                // if the current version is already installed, switch UI to modify state
                if (_currentVersionIsInstalled || _isInstalled)
                {
                    _mainVm.CurrentStage = MainWindowStage.Modify;
                    return;
                }

                // if during the session the licence was accepted, proceed directly to install
                if (_mainVm.IsLicenceAccepted)
                {
                    OnUiInstallRequested();
                    return;
                }

                // user has not yet condendede EULA, let him decide
                _mainVm.CurrentStage = MainWindowStage.Licence;
            }
        }

        /// <summary>
        /// Shows the progress stage and, before detection goes on, refuses to continue if an entry
        /// listed in SetupConfiguration.xml is found registered on the machine.
        /// </summary>
        protected override void OnDetectBegin(DetectBeginEventArgs args)
        {
            base.OnDetectBegin(args);
            _mainVm.CurrentProgressValue = 50;
            _mainVm.MaximumProgressValue = 100;
            // The engine's installed flag is kept for OnDetectComplete's choice of the modify
            // stage.
            _isInstalled = args.Installed;
            _mainVm.CurrentStage = MainWindowStage.Progress;
            _mainVm.CurrentProgressValue = 0;
            _mainVm.CurrentPhase = "Detecting installed packages...";

            try
            {
                // Stays true unless SetupConfiguration.xml lists an BRIVORIO entry whose uninstall
                // key has an UninstallString. A missing config file means no check at all.
                Boolean oneValueInstalled = true;
                // read the setuo configuration xml file, get the uninstall product list
                string setupConfigPath = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "SetupConfiguration.xml");
                // The file is looked for next to the running assembly, not in the current
                // directory.
                if (File.Exists(setupConfigPath))
                {
                  var setupConfigurationDoc = XDocument.Load(setupConfigPath);
                  var setupConfigurationRoot = setupConfigurationDoc.Element("SetupConfiguration");
                  var uninstallVersions = setupConfigurationRoot.Element("UninstallVersions");
                  // Each child of UninstallVersions must be an element with Name and Id children;
                  // only entries whose Name contains the marker text are checked in the registry.
                  foreach (var xe in uninstallVersions.Nodes())
                  {
                     string nameElem = ((XElement)xe).Element("Name").Value;
                     string idElem = ((XElement)xe).Element("Id").Value;
                     // check if brivorio exists
                     if (nameElem.Contains("BRIVORIO"))
                     {
                        // Id is wrapped in braces here, so the config stores it without them: an
                        // Id of "X" gives the key Uninstall\{X}.
                        string RegKeyPath = "SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Uninstall\\{" + idElem + "}";
                        // An empty result, including the string.Empty default, counts as not
                        // installed; any non-empty UninstallString stops the scan at the first
                        // match.
                        if (!string.IsNullOrEmpty(SecurityManager.MBA.Models.Legacy.Registry.GetRegValue(SecurityManager.MBA.Models.Legacy.Registry.RootNode.LocalMachine, RegKeyPath, "UninstallString", string.Empty).ToString()))
                        {
                           // brivorio exists
                           oneValueInstalled = false;
                           break;
                        }
                     }
                  }
                }

                if (!oneValueInstalled)
                {
                  // Interactive or embedded runs tell the user, fail the detect callback, quit
                  // with 1603 and close the window.
                  if (!Quiet || EmbeddedToBrivorio)
                  {
                    Engine.Log(LogLevel.Verbose, "More than one SM product is installed. Exiting Bootstrap UI.");
                    mainWindow.Dispatcher.Invoke(() =>
                    {
                      MessageBox.Show(mainWindow, Resources.InstalledProductCheck, Resources.WarningTitle,
                      MessageBoxButton.OK,
                      MessageBoxImage.Asterisk);
                    });
                    args.Result = Result.Error;
                    Engine.Quit(1603);
                    Shutdown();
                    return;
                  }
                }

                // Only quiet runs that are not embedded get this far with a match; they fail the
                // same way without a message box.
                if (Quiet || EmbeddedToBrivorio)
                {
                    if (!oneValueInstalled)
                    {
                        Engine.Log(LogLevel.Verbose, "More than one SM product is installed. Exiting silently.");
                        args.Result = Result.Error;
                        Engine.Quit(1603);
                        Shutdown();
                    }
                }
            }
            catch (InvalidOperationException e)
            {
                Engine.Log(LogLevel.Verbose, "More than one SM product is installed. Exiting.");
                // only show UI if not in passive state (passive state -> emdebbed to brivorio or install request)
                if (!Quiet || EmbeddedToBrivorio)
                {
                    mainWindow.Dispatcher.Invoke(() =>
                    {
                      MessageBox.Show(mainWindow, Resources.InstalledProductCheck, Resources.WarningTitle,
                      MessageBoxButton.OK,
                      MessageBoxImage.Asterisk);
                    });
                }

                args.Result = Result.Error;
                Engine.Quit(1603); // the exit code of the Setup app
                Shutdown();
            }
        }

        #region OS FLAG
        /// <summary>
        /// Deteact the windows version with the best way
        /// https://solutioncenter.apexsql.com/how-to-programmatically-find-current-os-version-using-c-sharp
        /// </summary>
        public string DetectOS
        {
            // Maps the running OS to one of "win11", "win10", "win8", "win7" or "InvalidOS". Run
            // switches on these labels, and any exception gives "InvalidOS".
            get
            {
                try
                {
                    Engine.Log(LogLevel.Verbose, "Detect OS Version...");

                    // Detect OperatingSystem from Environment
                    OperatingSystem osInfo = Environment.OSVersion;
                    Version version = osInfo.Version;
                    string name = getProductName();
                    // Build is 0 when the registry read fails, which makes version 10 count as
                    // "10" below.
                    int Build = getCurrentOSBuild();
                    String operatingSystem = "";
                    
                    // Builds a readable name only for logging and for the "Windows 11" early
                    // return; the label returned is decided further down.
                    if (osInfo.Platform == PlatformID.Win32Windows)
                    {
                        /* Local system is running a Windows 95/98/Me... */
                        switch (version.Minor)
                        {
                            case 0:
                                operatingSystem = "95";
                                break;
                            case 10:
                                if (version.Revision.ToString() == "2222A")
                                    operatingSystem = "98SE";
                                else
                                    operatingSystem = "98";
                                break;
                            case 90:
                                operatingSystem = "Me";
                                break;
                        }
                    }
                    else if (osInfo.Platform == PlatformID.Win32NT)
                    {
                        /* Local system is running a Windows NT OS... */
                        switch (version.Major)
                        {
                            case 3:
                                operatingSystem = "NT 3.51";
                                break;
                            case 4:
                                operatingSystem = "NT 4.0";
                                break;
                            case 5:
                                if (version.Minor == 0)
                                    operatingSystem = "2000";
                                else
                                    operatingSystem = "XP";
                                break;
                            case 6:
                                if (version.Minor == 0)
                                    operatingSystem = "Vista";
                                else if (version.Minor == 1)
                                    operatingSystem = "7";
                                else if (version.Minor == 2)
                                    operatingSystem = "8";
                                else
                                    operatingSystem = "8.1";
                                break;
                            // Windows 11 still reports major version 10, so the build decides:
                            // build 22000 or higher gives "11", while 19045 gives "10".
                            case 10:
                                // Win 10 and Windows 11 have same version (10)
                                if(Build >= 22000)
                                  operatingSystem = "11";
                                else
                                  operatingSystem = "10";
                                break;
                        }
                    }

                    //Make sure we actually got something in our OS check
                    //We don't want to just return " Service Pack 2" say
                    if (!operatingSystem.Equals(""))
                    {
                        //Got something.  Let's prepend "Windows" and get more info.
                        operatingSystem = "Windows " + operatingSystem;

                        //See if there's a service pack installed.
                        if (osInfo.ServicePack != "")
                        {
                            //Append it to the OS name.  i.e. "Windows XP Service Pack 3"
                            operatingSystem += " " + osInfo.ServicePack;
                        }

                        // The only way this block returns a label: for example version 10.0 with
                        // build 22631 becomes "Windows 11" and returns "win11" here.
                        if (operatingSystem.Contains("Windows 11"))
                        {
                            Engine.Log(LogLevel.Verbose, "Log: 1. OS Version is " + operatingSystem);
                            return "win11"; // OS Version is Windows 11.
                        }
                    }

                    // Fallback by version numbers alone: 10.x gives "win10", 6.2 and 6.3 give
                    // "win8", 6.0 and 6.1 give "win7", and 5.x or lower gives "InvalidOS".
                    int majorVersion = version.Major;
                    int minorVersion = version.Minor;

                    Engine.Log(LogLevel.Verbose, "Log: OS Product Name is " + name);
                    // A major version above 10 is also treated as Windows 11, even without the
                    // name check above.
                    if (majorVersion > 10)
                    {
                        Engine.Log(LogLevel.Verbose, "Log: 1. OS Version is " + operatingSystem);
                        return "win11"; // OS Version is Windows 11.
                    }
                    else if (majorVersion == 10)
                    {
                        Engine.Log(LogLevel.Verbose, "Log: 2. OS Version is " + operatingSystem);
                        Engine.Log(LogLevel.Verbose, "Warning: The support to " + operatingSystem + " OS will be officially discontinue by Microsoft on Oct 2025. We strongly recommend that you move to Windows 11 to avoid a situation where you need service or support that is no longer available.");
                        return "win10"; // OS Version is Windows 10.
                    }
                    else if ((majorVersion >= 6 && minorVersion >= 2))
                    {
                        Engine.Log(LogLevel.Verbose, "Log: 3. OS Version is " + operatingSystem);
                        Engine.Log(LogLevel.Verbose, "Error: The support to " + operatingSystem + " OS has been officially discontinued by Microsoft. We strongly recommend that you move to Windows 11 to avoid a situation where you need service or support that is no longer available.");
                        return "win8"; // OS Version is Windows 8.
                    }
                    else if ((majorVersion >= 6 && minorVersion <= 1))
                    {
                        Engine.Log(LogLevel.Verbose, "Log: 4. OS Version is " + operatingSystem);
                        Engine.Log(LogLevel.Verbose, "Error: The support to " + operatingSystem + " OS has been officially discontinued by Microsoft. We strongly recommend that you move to Windows 11 to avoid a situation where you need service or support that is no longer available.");
                        return "win7"; // OS Version is Windows 7.
                    }
                    else
                    {
                        Engine.Log(LogLevel.Verbose, "Error: The support to " + operatingSystem + " OS has been officially discontinued by Microsoft. We strongly recommend that you move to Windows 11 to avoid a situation where you need service or support that is no longer available.");
                        return "InvalidOS"; // OS Version is below Windows 7.
                    }
                }
                catch (Exception)
                {
                    Engine.Log(LogLevel.Verbose, "Error: OS comparison check failed!");
                }
                return "InvalidOS"; // OS Version is below Windows 7.
            }
        }

        /// <summary>
        /// Reads ProductName from the 64-bit registry view, so a 32-bit process still sees the
        /// native key. It returns null on any failure, and DetectOS only logs the value.
        /// </summary>
        public string getProductName()
        {
            try
            {
                using (RegistryKey rootKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                {
                    using (RegistryKey localKey = rootKey.OpenSubKey(@"SOFTWARE\Microsoft\Windows NT\CurrentVersion", false))
                    {
                        var val = (string)localKey.GetValue("ProductName");
                        Engine.Log(LogLevel.Verbose, "Found registry value: " + val);
                        return val;
                    }
                }
            }
            catch (Exception e)
            {
                Engine.Log(LogLevel.Verbose, "ProductName REGISTRY NOT FOUND");
                Engine.Log(LogLevel.Verbose, e.ToString());

            }
            
            return null;
        }

        /// <summary>
        /// CurrentBuild is stored as a string and parsed here. A missing key, missing value or bad
        /// number is logged and gives 0.
        /// </summary>
        public int getCurrentOSBuild()
        {
            try
            {
                using (RegistryKey rootKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                {
                    using (RegistryKey localKey = rootKey.OpenSubKey(@"SOFTWARE\Microsoft\Windows NT\CurrentVersion", false))
                    {
                        var val = (string)localKey.GetValue("CurrentBuild");
                        int buildVersion = int.Parse(val);
                        Engine.Log(LogLevel.Verbose, "Found registry value: " + val);
                        return buildVersion;
                    }
                }
            }
            catch (Exception e)
            {
                Engine.Log(LogLevel.Verbose, "ProductName REGISTRY NOT FOUND");
                Engine.Log(LogLevel.Verbose, e.ToString());

            }

            return 0;
        }
        #endregion

        /// <summary>
        /// Records how each related bundle compares with this one; nothing is recorded when this
        /// run is itself an upgrade relation.
        /// </summary>
        protected override void OnDetectRelatedBundle(DetectRelatedBundleEventArgs args)
        {
            base.OnDetectRelatedBundle(args);

            if (Command.Relation == RelationType.Upgrade)
            {
                // dont care about more recent products if we're upgrading something
                return;
            }

            // hack to update failty bundle
            if (!_faultyRelatedBundleReplanned && args.Version.Build >= 645 && args.Version.Build < 672)
            {
                _faultyRelatedBundleId = args.ProductCode;
            }

            // Compares this bundle's version with the related one: 2.1.0 against 2.1.0 gives 0, so
            // the same version is installed, and 2.1.0 against 2.2.0 gives a negative value, so
            // the related bundle is newer.
            var comparisonResult = CurrentVersion.CompareTo(args.Version);


            if (comparisonResult == 0)
            {
                _currentVersionIsInstalled = true;
            }
            else if (comparisonResult < 0)
            {
                _moreRecentIsInstalled = true;
                // bypass UI if more recent version message note not shown (!Quiet)
                if (!Quiet || EmbeddedToBrivorio)
                {
                    MoreRecentDetected(args);
                }
            }
        }

        /// <summary>
        /// Shows the message for the current mode, cancels the callback that reported the newer
        /// bundle, quits with 0 and closes the UI.
        /// </summary>
        private void MoreRecentDetected(ResultEventArgs args)
        {
            if (!Quiet)
            {
                Engine.Log(LogLevel.Verbose, "More recent version message is showing...");
                mainWindow.Dispatcher.Invoke(() =>
                {
                  MessageBox.Show(mainWindow, Resources.MoreRecentDetected, Resources.WarningTitle,
                  MessageBoxButton.OK,
                  MessageBoxImage.Asterisk);
                });
            }
            else if (EmbeddedToBrivorio)
            {
                Engine.Log(LogLevel.Verbose, "More recent version BRIVORIO EDGE message is showing...");
                mainWindow.Dispatcher.Invoke(() =>
                {
                  MessageBox.Show(mainWindow, Resources.MoreRecentDetectedBRIVORIOBundle, Resources.WarningTitle,
                  MessageBoxButton.OK,
                  MessageBoxImage.Asterisk);
                });
            }
            args.Result = Result.Cancel;
            Engine.Quit(0);
            Shutdown();
        }

        private void Shutdown()
        {
            // _application is never set in quiet runs. Engine callbacks come on the engine's
            // thread and a close may come from the window's own closing, so it is queued on the
            // application's dispatcher.
            _application?.Dispatcher.BeginInvoke(new Action(() =>
            {
                _application.Shutdown();
                _application.MainWindow?.Close();
            }));
        }

        /// <summary>
        /// Read from the engine on each access; used only for the related-bundle comparison.
        /// </summary>
        private Version CurrentVersion => Engine.VersionVariables["WixBundleVersion"];

        protected override void OnDetectMsiFeature(DetectMsiFeatureEventArgs args)
        {
            base.OnDetectMsiFeature(args);
            // Only a Local state counts as installed; any other state leaves the flag unchanged.
            if (args.FeatureId == SecurityClientFeatureName &&
                args.State == FeatureState.Local)
            {
                _clientIsInstalled = true;
            }
        }

        protected override void OnDetectRelatedMsiPackage(DetectRelatedMsiPackageEventArgs args)
        {
            base.OnDetectRelatedMsiPackage(args);
            // Overwritten for each related MSI package, so the last one reported is the one later
            // removed by OnExecutePackageBegin.
            _installedProduct = new ProductInstallation(args.ProductCode);

            try
            {
                // A failure here is only logged; _installedProduct stays set even when its feature
                // state cannot be read.
                if (_installedProduct.GetFeatureState(SecurityClientFeatureName) == Microsoft.Deployment.WindowsInstaller.InstallState.Local)
                {
                    _clientIsInstalled = true;
                }
            }
            catch (Exception)
            {
                Engine.Log(LogLevel.Verbose, "Could not get feature state for related MSI");
            }

        }

        /// <summary>
        /// Marks the run as busy, so closing now cancels, and sizes the progress bar to the package
        /// count that OnPlanPackageComplete steps through.
        /// </summary>
        protected override void OnPlanBegin(PlanBeginEventArgs args)
        {
            base.OnPlanBegin(args);
            _isInProcess = true;
            _mainVm.CurrentProgressValue = 0;
            SetPhaseText();
            _mainVm.CurrentStage = MainWindowStage.Progress;
            _mainVm.CurrentPhase = "Planning the setup...";
            _mainVm.MaximumProgressValue = args.PackageCount;
        }

        protected override void OnPlanRelatedBundle(PlanRelatedBundleEventArgs args)
        {
            base.OnPlanRelatedBundle(args);

            // Runs the cached copy of the captured bundle with a quiet uninstall and waits for it
            // to finish. The engine is then told to leave that related bundle alone; on failure
            // this is only logged and the state is left as the engine set it.
            if (_faultyRelatedBundleId != null)
            {
                try
                {
                    // The bundle's registration is looked up under the 32-bit Wow6432Node
                    // uninstall key, with the product code as the key name.
                    using (var key = Registry.LocalMachine.OpenSubKey($"SOFTWARE\\Wow6432Node\\Microsoft\\Windows\\CurrentVersion\\Uninstall\\{_faultyRelatedBundleId}"))
                    {
                        var bundlePath = (string)key.GetValue("BundleCachePath");

                        var process = Process.Start(bundlePath, "/uninstall /quiet");
                        process.WaitForExit();
                    }
                    args.State = RequestState.None;
                }
                catch (Exception e)
                {
                    Engine.Log(LogLevel.Error, $"Couldn't remove failty bundle: {e}");
                }
            }

            // With the same version present, uninstall and repair mark the related bundle Absent;
            // every other action is refused with 1603 and the WPF application is shut down with
            // that code.
            if (_currentVersionIsInstalled)
            {
                switch (_plannedAction)
                {
                    case LaunchAction.Uninstall:
                    case LaunchAction.Repair:
                        args.State = RequestState.Absent;
                        break;
                    default:
                        Engine.Log(LogLevel.Error, "The same version is already installed.");
                        Engine.Quit(1603);
                        args.Result = Result.Error;
                      _application?.Dispatcher.BeginInvoke(new Action(() => _application.Shutdown(1603)));
                        return;
                }
            }
        }

        protected override void OnPlanPackageComplete(PlanPackageCompleteEventArgs args)
        {
            base.OnPlanPackageComplete(args);
            // One step per planned package, against the maximum set in OnPlanBegin.
            _mainVm.CurrentProgressValue++;
        }

        protected override void OnPlanPackageBegin(PlanPackageBeginEventArgs args)
        {
            base.OnPlanPackageBegin(args);
            // The later assignment wins: a detected client requests Present, but a newer bundle
            // together with a detected related product turns the package off (None).
            if (args.PackageId == SecurityManagerPackageId)
            {
                if (_clientIsInstalled)
                {
                    args.State = RequestState.Present;
                }

                // install a separate MSI if a more recent version was uninstalled or major upgrade.
                // i.e. detected a more recent version and we are now in process of installing a new one
                if (_moreRecentIsInstalled && _installedProduct != null)
                {
                    args.State = RequestState.None;
                }
            }
        }

        protected override void OnPlanMsiFeature(PlanMsiFeatureEventArgs args)
        {
            base.OnPlanMsiFeature(args);
            // For install, repair and both update actions the server feature is Local only when
            // ServerBundle equals 1, and Absent otherwise. Other actions fall through to the
            // general rules below.
            if (args.FeatureId == ServerComponentFeatureId)
            {
                if (_plannedAction == LaunchAction.Install ||
                    _plannedAction == LaunchAction.Repair ||
                    _plannedAction == LaunchAction.UpdateReplace ||
                    _plannedAction == LaunchAction.UpdateReplaceEmbedded)
                {
                    if (Engine.NumericVariables["ServerBundle"] == 1)
                    {
                        args.State = FeatureState.Local;
                    }
                    else
                    {
                        args.State = FeatureState.Absent;
                    }
                    return;
                }
            }

            // Language features are chosen from the current culture: "de-DE" becomes "de_DE", so
            // feature "de" is Local and "en" is Absent, with case ignored.
            if (_features.GetFeatureById(args.FeatureId, args.PackageId).Parent == "Languages")
            {
                args.State = CultureInfo.CurrentCulture.Name.Replace('-', '_').StartsWith(args.FeatureId, StringComparison.OrdinalIgnoreCase) ? FeatureState.Local : FeatureState.Absent;
                return;
            }

            // Every other feature is requested Local, whatever the action, apart from the
            // exception just below.
            args.State = FeatureState.Local;

            // ServerManager is the only feature removed explicitly on uninstall.
            if (args.FeatureId == "ServerManager" && _plannedAction == LaunchAction.Uninstall)
            {
                args.State = FeatureState.Absent;
            }
        }

        /// <summary>
        /// Ends planning either by starting one more detection, when a related bundle was
        /// uninstalled during planning, or by starting apply.
        /// </summary>
        protected override void OnPlanComplete(PlanCompleteEventArgs args)
        {
            base.OnPlanComplete(args);
            _mainVm.MaximumProgressValue = 100;
            _mainVm.CurrentProgressValue = 100;
            // Clears the id before detecting again, and the second detection does not set it again,
            // so the second plan pass reaches Apply instead of looping.
            if (_faultyRelatedBundleId != null)
            {
                // the faultry bundle could have leftovers that need to be replanned to open a separate UAC prompt
                _faultyRelatedBundleId = null;
                _faultyRelatedBundleReplanned = true;
                Engine.Detect();
                return;
            }

            // Apply is called with a zero window handle, so no parent window is passed to the
            // engine.
            Engine.Apply(IntPtr.Zero);
        }

        protected override void OnApplyBegin(ApplyBeginEventArgs args)
        {
            // Progress restarts at 0 here and is then driven by OnProgress percentages.
            _mainVm.CurrentProgressValue = 0;
            _mainVm.CurrentStage = MainWindowStage.Progress;
            _mainVm.CurrentPhase = "Performing setup...";
            base.OnApplyBegin(args);
        }

        protected override void OnExecuteMsiMessage(ExecuteMsiMessageEventArgs args)
        {
            base.OnExecuteMsiMessage(args);
            // Each MSI message and its data items go only to the bundle log; nothing is shown in
            // the UI.
            Engine.Log(LogLevel.Verbose, $"Message from {args.PackageId} ({args.MessageType}): {args.Message}");

            if (args.Data != null)
            {
                foreach (string data in args.Data)
                    Engine.Log(LogLevel.Verbose, "Message data: " + data);
            }
        }

        protected override void OnExecuteComplete(ExecuteCompleteEventArgs args)
        {
            base.OnExecuteComplete(args);
            _mainVm.CurrentProgressValue = 100;
        }

        /// <summary>
        /// Before the main package runs, the related MSI found during detection is removed with its
        /// install state set to Absent, showing only the UAC prompt. A failure returns an error
        /// result for this package.
        /// </summary>
        protected override void OnExecutePackageBegin(ExecutePackageBeginEventArgs args)
        {
            base.OnExecutePackageBegin(args);
            _mainVm.CurrentProgressValue = 0;
            if (args.PackageId == SecurityManagerPackageId && _installedProduct != null)
            {
                try
                {
                    _mainVm.CurrentPhase = "Removing old versions...";
                    Microsoft.Deployment.WindowsInstaller.Installer.SetInternalUI(InstallUIOptions.UacOnly);
                    Microsoft.Deployment.WindowsInstaller.Installer.ConfigureProduct(_installedProduct.ProductCode, 0, InstallState.Absent, String.Empty);
                }
                catch (Exception e)
                {
                    Engine.Log(LogLevel.Error, "Couldn't remove the package" + e);
                    args.Result = Result.Error;
                }
            }
            // Overwrites the "Removing old versions..." text, so that text stays visible only
            // while the removal call blocks.
            _mainVm.CurrentPhase = "Executing " + args.PackageId;
        }

        protected override void OnExecutePackageComplete(ExecutePackageCompleteEventArgs args)
        {
            base.OnExecutePackageComplete(args);
            _mainVm.CurrentPhase = "Finished " + args.PackageId;
        }

        protected override void OnProgress(ProgressEventArgs args)
        {
            base.OnProgress(args);
            // A pending cancel is passed to the engine on the first progress callback after the
            // request.
            _mainVm.CurrentProgressValue = args.OverallPercentage;
            if (_isCancelRequested)
            {
                args.Result = Result.Cancel;
            }
        }

        protected override void OnExecuteFilesInUse(ExecuteFilesInUseEventArgs args)
        {
            base.OnExecuteFilesInUse(args);
            // Each non-blank file path is appended on its own line after the resource text.
            StringBuilder message = new StringBuilder(Resources.FilesInUse);
            foreach (string file in args.Files)
            {
                if (!string.IsNullOrWhiteSpace(file))
                {
                    message.AppendLine(" - " + file);
                }
            }
            // only if not explicitly passive state show the warning
            // (that is emdbded execution in BRIVORIO. There is no really user
            // to accept the restart state).
            if (!Quiet || EmbeddedToBrivorio)
            {
                Engine.Log(LogLevel.Verbose, "Files in use found. Showing warining...");
                // pop up the warning message
                if (mainWindow.Dispatcher.Invoke(() =>
                { return MessageBox.Show(mainWindow,
                    message.ToString(),
                    Resources.FilesInUseTitle,
                      MessageBoxButton.OKCancel,
                      MessageBoxImage.Warning); })
                != MessageBoxResult.OK)
                {
                    args.Result = Result.Cancel;
                    return;
                }

                args.Result = Result.Ok;
                return;
           }
           args.Result = Result.Cancel;
        }

        /// <summary>
        /// Clears the busy state, then shows the finish or error stage. Quiet runs exit from here.
        /// </summary>
        protected override void OnApplyComplete(ApplyCompleteEventArgs args)
        {
            base.OnApplyComplete(args);
            _isComplete = true;
            _isInProcess = false;
            _finalStatus = args.Status;
            // Only a successful apply checks for a pending reboot; on failure the collected
            // OnError lines become the detailed error text.
            if (args.Status >= 0)
            {
                SetPhaseText();
                _mainVm.CurrentStage = MainWindowStage.Finish;
                // only check for reboot if apply was successful (status >=0)
                Engine.Log(LogLevel.Verbose, "Detection of reboot starte...");
                RebootDetector rebootDetector = new RebootDetector((x) => Engine.Log(LogLevel.Verbose, x));
                // When a reboot is pending, quiet runs exit at once with 3010 and skip the Exit at
                // the end, while interactive runs see a warning and go on to the finish stage.
                if (rebootDetector.IsRebootPending())
                {
                    if (Quiet)
                    {
                        // passive state -> emdeddet in brivorio install. Exit early with restart code
                        // It is not showed to the user.
                        // (in brivorio, after a new BRIVORIO install it reboots automatically)
                        Exit(3010);
                        return;
                    }
                    else
                    {
                        Engine.Log(LogLevel.Verbose, "Showing reboot warning...");
                        mainWindow.Dispatcher.Invoke(() =>
                        { MessageBox.Show(mainWindow, Resources.RebootWarning, Resources.RebootTitle,
                              MessageBoxButton.OK,
                              MessageBoxImage.Exclamation); });
                    }
                }
                Engine.Log(LogLevel.Verbose, "Reboot detection complete.");
            }
            else
            {
                _mainVm.DetailedErrorMessage = _errorMessages.ToString();
                _mainVm.CurrentStage = MainWindowStage.Error;
            }

            // Interactive runs stay open on the finish or error stage until the user closes the
            // window.
            if (Quiet)
            {
                Exit();
            }
        }

        /// <summary>
        /// Names the action on the finish stage from _plannedAction; any other action leaves it
        /// empty.
        /// </summary>
        private void SetPhaseText()
        {
            switch (_plannedAction)
            {
                case LaunchAction.Uninstall:
                    _mainVm.FinishActionName = "Uninstall";
                    break;
                case LaunchAction.Install:
                    _mainVm.FinishActionName = "Install";
                    break;
                case LaunchAction.Repair:
                    _mainVm.FinishActionName = "Repair";
                    break;
                default:
                    _mainVm.FinishActionName = "";
                    break;
            }
        }

        /// <summary>
        /// Picks the exit code in priority order: an explicit code, then 1602 if cancel was
        /// requested, then 1626 if nothing was planned or applied, then 0 for a non-negative apply
        /// status, otherwise 1603. For example, closing the window on the licence stage gives 1626.
        /// </summary>
        private void Exit(int? code = null)
        {
            if (code != null)
            {
                Engine.Quit((int)code);
            }
            else if (_isCancelRequested)
            {
                Engine.Quit(1602);
            }
            else if (!_isComplete && _plannedAction == LaunchAction.Unknown)
            {
                Engine.Quit(1626);
            }
            else if (_finalStatus >= 0)
            {
                Engine.Quit(0);
            }
            else
            {
                Engine.Quit(1603);
            }

            // Runs after every branch, so the engine always gets its quit code before the UI is
            // told to close.
            Shutdown();
        }

        protected override void OnError(Microsoft.Tools.WindowsInstallerXml.Bootstrapper.ErrorEventArgs args)
        {
            base.OnError(args);
            // One line per engine error, shown only if apply ends with a negative status.
            _errorMessages.AppendLine(args.ErrorCode + " - " + args.ErrorMessage);
        }
    }
}
