// Stand-in for WMI (Windows Management Instrumentation), which this machine lacks and Mono's
// System.Management cannot reach. It keeps a repository on disk, one folder per WMI namespace under
// the temp directory, so a publisher and a consumer in different processes meet there:
//   schema                      the registered class names, one a line
//   instances/CLASS.PID.ID.xml  a published instance, rewritten every second while its process lives
//   events/CLASS/TICKS-ID.xml   one fired event
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Management.Instrumentation;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace System.Management
{
    internal static class Repository
    {
        /// <summary>"root/A/B" and @"\\.\root\A\B" both name the folder root.A.B.</summary>
        public static string Folder(string wmiNamespace)
        {
            string name = Regex.Replace(wmiNamespace, @"^[\\/]{2}[^\\/]+[\\/]", "");
            return Path.Combine(Path.GetTempPath(), "wmi-standin", Regex.Replace(name, @"[\\/]+", "."));
        }

        /// <summary>The class that a "SELECT * FROM Class" query names.</summary>
        public static string QueriedClass(string query)
        {
            return Regex.Match(query, @"\bFROM\s+(\w+)", RegexOptions.IgnoreCase).Groups[1].Value;
        }

        /// <summary>Fails as WMI does on a namespace or class that was never registered.</summary>
        public static string CheckedFolder(string scope, string className)
        {
            string folder = Folder(scope);
            string schema = Path.Combine(folder, "schema");
            if (!File.Exists(schema))
                throw new ManagementException("Invalid namespace");
            if (!File.ReadAllLines(schema).Contains(className))
                throw new ManagementException("Invalid class");
            return folder;
        }

        public static string NamespaceOf(Assembly assembly)
        {
            InstrumentedAttribute attribute = (InstrumentedAttribute)Attribute.GetCustomAttribute(assembly, typeof(InstrumentedAttribute));
            return attribute == null ? "root/default" : attribute.NamespaceName;
        }

        public static string ClassOf(Type type)
        {
            ManagedNameAttribute attribute = (ManagedNameAttribute)Attribute.GetCustomAttribute(type, typeof(ManagedNameAttribute));
            return attribute == null ? type.Name : attribute.Name;
        }

        /// <summary>
        /// Adds every instance and event class of the assembly to its namespace's schema; gives the
        /// namespace's folder.
        /// </summary>
        public static string Register(Assembly assembly)
        {
            string folder = Folder(NamespaceOf(assembly));
            Directory.CreateDirectory(folder);
            string schema = Path.Combine(folder, "schema");
            lock (typeof(Repository))
            {
                string[] known = File.Exists(schema) ? File.ReadAllLines(schema) : new string[0];
                string[] all = known.Union(assembly.GetTypes()
                    .Where(t => typeof(Instance).IsAssignableFrom(t) || typeof(BaseEvent).IsAssignableFrom(t))
                    .Where(t => t != typeof(Instance) && t != typeof(BaseEvent))
                    .Select(ClassOf)).ToArray();
                // Rewritten only when a class is new, not at every Fire and Publish while other processes read it.
                if (all.Length > known.Length)
                    File.WriteAllLines(schema, all);
            }
            return folder;
        }

        /// <summary>Writes the object's public properties under its class name, whole or not at all.</summary>
        public static void Write(object value, string path)
        {
            Type type = value.GetType();
            XElement element = new XElement("object", new XAttribute("class", ClassOf(type)),
                type.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                    .Where(p => p.DeclaringType != typeof(Instance) && p.DeclaringType != typeof(BaseEvent))
                    .Select(p => new XElement("property", new XAttribute("name", p.Name), p.GetValue(value, null))));
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            string temporary = path + "." + Guid.NewGuid().ToString("N") + ".tmp";
            element.Save(temporary);
            if (File.Exists(path))
                File.Replace(temporary, path, null);
            else
                File.Move(temporary, path);
        }

        public static ManagementObject Read(string path)
        {
            XElement element = XElement.Load(path);
            return new ManagementObject((string)element.Attribute("class"),
                element.Elements("property").Select(p => new PropertyData((string)p.Attribute("name"), p.Value)));
        }

        /// <summary>True while the process that wrote a CLASS.PID.ID.xml file still runs.</summary>
        public static bool IsLive(string instanceFile)
        {
            try
            {
                Process.GetProcessById(int.Parse(Path.GetFileName(instanceFile).Split('.')[1])).Dispose();
                return true;
            }
            catch (ArgumentException)
            {
                return false;
            }
        }
    }
}
