using System.Runtime.CompilerServices;
using Microsoft.Tools.WindowsInstallerXml.Bootstrapper;
using SecurityManager.MBA;

// The Burn host loads this assembly and creates the bootstrapper application named here.
[assembly: BootstrapperApplication(typeof(Main))]
[assembly: InternalsVisibleTo("SecurityManagerMBA.Tests")]
