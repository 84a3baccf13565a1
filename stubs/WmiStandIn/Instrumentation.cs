// Stand-in for WMI's System.Management.Instrumentation: the publishing side of Repository.cs.
using System.Collections;
using System.Collections.Generic;
using System.Configuration.Install;
using System.Diagnostics;
using System.IO;
using System.Management;
using System.Threading;

namespace System.Management.Instrumentation
{
    /// <summary>Names the WMI namespace of an assembly's classes, e.g. "root/Company/Product".</summary>
    [AttributeUsage(AttributeTargets.Assembly)]
    public class InstrumentedAttribute : Attribute
    {
        public InstrumentedAttribute(string namespaceName)
        {
            NamespaceName = namespaceName;
        }

        public string NamespaceName { get; private set; }
    }

    /// <summary>The WMI class name of an instance or event class.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class ManagedNameAttribute : Attribute
    {
        public ManagedNameAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }
    }

    /// <summary>An event class: each Fire stores one event for the watchers of its class.</summary>
    public abstract class BaseEvent
    {
        public void Fire()
        {
            Type type = GetType();
            string folder = Path.Combine(Repository.Register(type.Assembly), "events", Repository.ClassOf(type));
            Repository.Write(this, Path.Combine(folder, DateTime.UtcNow.Ticks.ToString("D19") + "-" + Guid.NewGuid().ToString("N") + ".xml"));
        }
    }

    /// <summary>
    /// An instance class: while Published, its public properties are written to the repository
    /// every second, so a query sees the figures of the last Update.
    /// </summary>
    public abstract class Instance
    {
        private static readonly List<Instance> published = new List<Instance>();
        private static Timer refresh;
        private string path;

        static Instance()
        {
            EventHandler withdrawAll = delegate
            {
                lock (published)
                    foreach (Instance instance in published.ToArray())
                        instance.Published = false;
            };
            AppDomain.CurrentDomain.DomainUnload += withdrawAll;
            AppDomain.CurrentDomain.ProcessExit += withdrawAll;
        }

        public bool Published
        {
            get { return path != null; }
            set
            {
                lock (published)
                {
                    if (value == Published)
                        return;
                    if (value)
                    {
                        Type type = GetType();
                        path = Path.Combine(Repository.Register(type.Assembly), "instances",
                            string.Format("{0}.{1}.{2}.{3}.xml", Repository.ClassOf(type), Process.GetCurrentProcess().Id,
                                AppDomain.CurrentDomain.Id, Guid.NewGuid().ToString("N")));
                        Repository.Write(this, path);
                        published.Add(this);
                        if (refresh == null)
                            refresh = new Timer(WriteAll, null, 1000, 1000);
                    }
                    else
                    {
                        published.Remove(this);
                        File.Delete(path);
                        path = null;
                    }
                }
            }
        }

        private static void WriteAll(object state)
        {
            lock (published)
                foreach (Instance instance in published)
                    Repository.Write(instance, instance.path);
        }
    }

    /// <summary>Run by installutil: registers the classes of the installer's own assembly.</summary>
    public class DefaultManagementProjectInstaller : Installer
    {
        public override void Install(IDictionary stateSaver)
        {
            base.Install(stateSaver);
            Repository.Register(GetType().Assembly);
        }
    }
}
