// Stand-in for Microsoft.Web.Administration, the IIS configuration API (ServerManager and the sites, applications,
// virtual directories and application pools of applicationHost.config). No IIS exists on these machines: a
// ServerManager starts with no sites and no pools, holds what the caller adds, and CommitChanges has no server to write to.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Web.Administration
{
    public enum ObjectState { Started, Stopped }

    public class ServerManager : IDisposable
    {
        public SiteCollection Sites { get; } = new SiteCollection();
        public ApplicationPoolCollection ApplicationPools { get; } = new ApplicationPoolCollection();
        public void CommitChanges() { }
        public void Dispose() { }
    }

    public class ConfigurationElement
    {
        private readonly Dictionary<string, object> _attributes = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, ConfigurationElementCollection> _collections = new Dictionary<string, ConfigurationElementCollection>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Attributes live in a dictionary of their own in this stub, apart from the typed
        /// properties: after Name is set on a Site, this["name"] still gives null, whereas in the
        /// real API the typed properties read and write these same attributes.
        /// </summary>
        public object this[string attributeName]
        {
            get { object value; return _attributes.TryGetValue(attributeName, out value) ? value : null; }
            set { _attributes[attributeName] = value; }
        }

        public ConfigurationElementCollection GetCollection(string collectionName)
        {
            ConfigurationElementCollection collection;
            if (!_collections.TryGetValue(collectionName, out collection))
                _collections[collectionName] = collection = new ConfigurationElementCollection();
            return collection;
        }
    }

    public class ConfigurationElementCollectionBase<T> : ConfigurationElement, IEnumerable<T> where T : ConfigurationElement
    {
        protected readonly List<T> Items = new List<T>();
        public T this[int index] => Items[index];
        public T Add(T element) { Items.Add(element); return element; }
        public IEnumerator<T> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ConfigurationElementCollection : ConfigurationElementCollectionBase<ConfigurationElement> { }

    public class Site : ConfigurationElement
    {
        public string Name { get; set; }
        public bool ServerAutoStart { get; set; }
        /// <summary>
        /// State starts as Started, and Start and Stop only set it; the real site reports and
        /// changes the state of the running server.
        /// </summary>
        public ObjectState State { get; private set; } = ObjectState.Started;
        public ApplicationCollection Applications { get; } = new ApplicationCollection();
        public ApplicationDefaults ApplicationDefaults { get; } = new ApplicationDefaults();
        public ObjectState Start() { return State = ObjectState.Started; }
        public ObjectState Stop() { return State = ObjectState.Stopped; }
    }

    public class SiteCollection : ConfigurationElementCollectionBase<Site>
    {
        /// <summary>The site of that name, or null.</summary>
        public Site this[string name] => Items.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));

        /// <summary>A site with an http binding on all addresses at the port and its root application.</summary>
        public Site Add(string name, string physicalPath, int port)
        {
            if (this[name] != null)
                throw new InvalidOperationException("A site named '" + name + "' already exists.");
            var site = new Site { Name = name };
            var binding = new ConfigurationElement();
            binding["protocol"] = "http";
            binding["bindingInformation"] = "*:" + port + ":";
            site.GetCollection("bindings").Add(binding);
            site.Applications.Add("/", physicalPath);
            return Add(site);
        }
    }

    public class ApplicationDefaults : ConfigurationElement
    {
        public string ApplicationPoolName { get; set; }
    }

    public class Application : ConfigurationElement
    {
        public string Path { get; set; }
        public string ApplicationPoolName { get; set; }
        public VirtualDirectoryCollection VirtualDirectories { get; } = new VirtualDirectoryCollection();
    }

    public class ApplicationCollection : ConfigurationElementCollectionBase<Application>
    {
        /// <summary>The application at that path, or null.</summary>
        public Application this[string path] => Items.FirstOrDefault(a => string.Equals(a.Path, path, StringComparison.OrdinalIgnoreCase));

        public Application Add(string path, string physicalPath)
        {
            if (this[path] != null)
                throw new InvalidOperationException("An application with path '" + path + "' already exists.");
            var application = new Application { Path = path };
            application.VirtualDirectories.Add(new VirtualDirectory { Path = "/", PhysicalPath = physicalPath });
            return Add(application);
        }
    }

    public class VirtualDirectory : ConfigurationElement
    {
        public string Path { get; set; }
        public string PhysicalPath { get; set; }
    }

    public class VirtualDirectoryCollection : ConfigurationElementCollectionBase<VirtualDirectory>
    {
        public VirtualDirectory this[string path] => Items.FirstOrDefault(v => string.Equals(v.Path, path, StringComparison.OrdinalIgnoreCase));
    }

    public class ApplicationPool : ConfigurationElement
    {
        public string Name { get; set; }
        public string ManagedRuntimeVersion { get; set; }
        public bool Enable32BitAppOnWin64 { get; set; }
        public bool AutoStart { get; set; }
        public ApplicationPoolProcessModel ProcessModel { get; } = new ApplicationPoolProcessModel();
    }

    public class ApplicationPoolProcessModel : ConfigurationElement
    {
        public bool LoadUserProfile { get; set; }
    }

    public class ApplicationPoolCollection : ConfigurationElementCollectionBase<ApplicationPool>
    {
        /// <summary>The pool of that name, or null.</summary>
        public ApplicationPool this[string name] => Items.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));

        public ApplicationPool Add(string name)
        {
            if (this[name] != null)
                throw new InvalidOperationException("An application pool named '" + name + "' already exists.");
            // The new pool keeps a null ManagedRuntimeVersion and a false AutoStart; a real pool
            // takes its schema defaults, among them autoStart true.
            return Add(new ApplicationPool { Name = name });
        }
    }
}
