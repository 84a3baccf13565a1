// Stand-in for WMI's System.Management: the consuming side of Repository.cs.
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;

namespace System.Management
{
    public class ManagementException : Exception
    {
        public ManagementException(string message) : base(message) { }
    }

    public class PropertyData
    {
        internal PropertyData(string name, object value)
        {
            Name = name;
            Value = value;
        }

        public string Name { get; private set; }
        public object Value { get; private set; }
    }

    public class PropertyDataCollection : IEnumerable
    {
        private readonly List<PropertyData> properties;

        internal PropertyDataCollection(IEnumerable<PropertyData> properties)
        {
            this.properties = properties.ToList();
        }

        public PropertyData this[string name]
        {
            get { return properties.First(p => p.Name == name); }
        }

        public IEnumerator GetEnumerator()
        {
            return properties.GetEnumerator();
        }
    }

    public class ManagementBaseObject
    {
        internal ManagementBaseObject(string className, IEnumerable<PropertyData> properties)
        {
            SystemProperties = new PropertyDataCollection(new[] { new PropertyData("__CLASS", className) });
            Properties = new PropertyDataCollection(properties);
        }

        public PropertyDataCollection SystemProperties { get; private set; }
        public PropertyDataCollection Properties { get; private set; }
    }

    public class ManagementObject : ManagementBaseObject
    {
        internal ManagementObject(string className, IEnumerable<PropertyData> properties) : base(className, properties) { }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> objects;

        internal ManagementObjectCollection(List<ManagementObject> objects)
        {
            this.objects = objects;
        }

        public IEnumerator GetEnumerator()
        {
            return objects.GetEnumerator();
        }
    }

    /// <summary>Lists the live instances of the class that "SELECT * FROM Class" names.</summary>
    public class ManagementObjectSearcher : IDisposable
    {
        private readonly string scope;
        private readonly string query;

        public ManagementObjectSearcher(string scope, string query)
        {
            this.scope = scope;
            this.query = query;
        }

        public ManagementObjectCollection Get()
        {
            string className = Repository.QueriedClass(query);
            string folder = Path.Combine(Repository.CheckedFolder(scope, className), "instances");
            List<ManagementObject> objects = new List<ManagementObject>();
            if (Directory.Exists(folder))
                foreach (string file in Directory.GetFiles(folder, className + ".*.xml"))
                    if (Repository.IsLive(file))
                        objects.Add(Repository.Read(file));
            return new ManagementObjectCollection(objects);
        }

        public void Dispose() { }
    }

    public class EventArrivedEventArgs : EventArgs
    {
        internal EventArrivedEventArgs(ManagementBaseObject newEvent)
        {
            NewEvent = newEvent;
        }

        public ManagementBaseObject NewEvent { get; private set; }
    }

    public delegate void EventArrivedEventHandler(object sender, EventArrivedEventArgs e);

    /// <summary>
    /// After Start, raises EventArrived on a background thread for each event of the class that
    /// "SELECT * FROM Class" names, fired after the Start.
    /// </summary>
    public class ManagementEventWatcher
    {
        private readonly string scope;
        private readonly string query;

        public ManagementEventWatcher(string scope, string query)
        {
            this.scope = scope;
            this.query = query;
        }

        public event EventArrivedEventHandler EventArrived;

        public void Start()
        {
            string className = Repository.QueriedClass(query);
            string folder = Path.Combine(Repository.CheckedFolder(scope, className), "events", className);
            Directory.CreateDirectory(folder);
            HashSet<string> seen = new HashSet<string>(Directory.GetFiles(folder, "*.xml"));
            Thread watcher = new Thread(delegate ()
            {
                while (true)
                {
                    foreach (string file in Directory.GetFiles(folder, "*.xml").OrderBy(f => f, StringComparer.Ordinal))
                        if (seen.Add(file) && EventArrived != null)
                            EventArrived(this, new EventArrivedEventArgs(Repository.Read(file)));
                    Thread.Sleep(200);
                }
            });
            watcher.IsBackground = true;
            watcher.Start();
        }
    }
}
