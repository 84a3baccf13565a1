using System.Configuration.Install;
using System.ComponentModel;
using System.Management.Instrumentation;

namespace RenreBex.InstrumentedHttpModule
{
    /// <summary>
    /// Instructs the Framework to use the DefaultManagementProjectInstaller to 
    /// install this assembly into the WMI repository. 
    /// </summary>
    [RunInstaller(true)]
    public class WmiSchemaInstaller : DefaultManagementProjectInstaller
    {
        public WmiSchemaInstaller()
        {
        }
    }
}
