// Stand-in for System.AddIn and System.AddIn.Contract, which Mono does not have and no package
// serves: only the members that this project calls. AddInStore finds the pipeline segments under
// the root by reflection, and each activated add-in runs in an application domain of its own.
// Mono enforces no permission sets, so the AddInSecurityLevel given to Activate is not applied.
using System.AddIn.Contract;
using System.AddIn.Pipeline;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Reflection;

namespace System.AddIn.Contract
{
    public interface IContract
    {
    }
}

namespace System.AddIn.Pipeline
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class AddInAdapterAttribute : Attribute
    {
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class HostAdapterAttribute : Attribute
    {
    }

    /// <summary>
    /// A contract object, reached from other application domains; it lives until its own
    /// application domain is unloaded.
    /// </summary>
    public class ContractBase : MarshalByRefObject, IContract
    {
        public override object InitializeLifetimeService()
        {
            return null;
        }
    }

    /// <summary>
    /// Keeps its contract referenced for as long as the handle lives.
    /// </summary>
    public class ContractHandle
    {
#pragma warning disable 414
        private readonly IContract _contract;
#pragma warning restore 414

        public ContractHandle(IContract contract)
        {
            _contract = contract;
        }
    }
}

namespace System.AddIn
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class AddInAttribute : Attribute
    {
        public AddInAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        public string Description { get; set; }
    }
}

namespace System.AddIn.Hosting
{
    public enum AddInSecurityLevel
    {
        Internet
    }

    public static class AddInStore
    {
        private static readonly string[] Segments = { "Contracts", "AddInViews", "AddInSideAdapters", "HostSideAdapters", "AddIns" };
        private static readonly Dictionary<string, List<AddInToken>> Found = new Dictionary<string, List<AddInToken>>();

        /// <summary>
        /// Scans the segment folders under the root and keeps each pipeline found: host-side
        /// adapter, contract, add-in-side adapter, add-in view and add-in. Returns a warning for
        /// each assembly that fails to load.
        /// </summary>
        public static string[] Update(string pipelineRootFolderPath)
        {
            var warnings = new List<string>();
            var assemblies = new List<Assembly>();
            foreach (var segment in Segments)
            {
                foreach (var file in Directory.GetFiles(Path.Combine(pipelineRootFolderPath, segment), "*.dll", SearchOption.AllDirectories))
                {
                    try
                    {
                        assemblies.Add(Assembly.LoadFrom(file));
                    }
                    catch (Exception ex)
                    {
                        warnings.Add(file + ": " + ex.Message);
                    }
                }
            }

            var types = assemblies.SelectMany(assembly => assembly.GetExportedTypes()).ToList();
            var tokens = (from hostAdapter in types.Where(type => type.IsDefined(typeof(HostAdapterAttribute), false))
                          from hostConstructor in hostAdapter.GetConstructors()
                          let contract = SingleParameter(hostConstructor)
                          where contract != null && typeof(IContract).IsAssignableFrom(contract)
                          from addInAdapter in types.Where(type => type.IsDefined(typeof(AddInAdapterAttribute), false) && contract.IsAssignableFrom(type))
                          from addInConstructor in addInAdapter.GetConstructors()
                          let view = SingleParameter(addInConstructor)
                          where view != null
                          from addIn in types.Where(type => type.IsDefined(typeof(AddInAttribute), false) && view.IsAssignableFrom(type))
                          select new AddInToken(hostConstructor, contract, view, addInAdapter, addIn)).ToList();
            Found[Path.GetFullPath(pipelineRootFolderPath)] = tokens;
            return warnings.ToArray();
        }

        /// <summary>
        /// The add-ins that the last Update of the root found for the host view.
        /// </summary>
        public static Collection<AddInToken> FindAddIns(Type hostViewOfAddIn, string pipelineRootFolderPath)
        {
            List<AddInToken> tokens;
            Found.TryGetValue(Path.GetFullPath(pipelineRootFolderPath), out tokens);
            return new Collection<AddInToken>((tokens ?? new List<AddInToken>()).Where(token => token.IsFor(hostViewOfAddIn)).ToList());
        }

        private static Type SingleParameter(ConstructorInfo constructor)
        {
            var parameters = constructor.GetParameters();
            return parameters.Length == 1 ? parameters[0].ParameterType : null;
        }
    }

    public sealed class AddInToken
    {
        private readonly ConstructorInfo _hostAdapter;
        private readonly Type _contract;
        private readonly Type _view;
        private readonly Type _addInAdapter;
        private readonly Type _addIn;

        internal AddInToken(ConstructorInfo hostAdapter, Type contract, Type view, Type addInAdapter, Type addIn)
        {
            _hostAdapter = hostAdapter;
            _contract = contract;
            _view = view;
            _addInAdapter = addInAdapter;
            _addIn = addIn;
            var attribute = (AddInAttribute)addIn.GetCustomAttributes(typeof(AddInAttribute), false)[0];
            Name = attribute.Name;
            Description = attribute.Description;
        }

        public string Name { get; private set; }

        public string Description { get; private set; }

        internal bool IsFor(Type hostView)
        {
            return hostView.IsAssignableFrom(_hostAdapter.DeclaringType);
        }

        /// <summary>
        /// Creates the add-in and its add-in-side adapter in a new application domain, and returns
        /// the contract that comes back wrapped in the host-side adapter.
        /// </summary>
        public T Activate<T>(AddInSecurityLevel trustLevel)
        {
            // The loader comes from the file of this assembly that the host loaded, so that the
            // segments' references to it bind to the same assembly in the new domain.
            var domain = AppDomain.CreateDomain(Name, null, new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory });
            var loader = (AddInLoader)domain.CreateInstanceFromAndUnwrap(typeof(AddInLoader).Assembly.Location, typeof(AddInLoader).FullName);
            var contract = loader.Load(new[] { _contract.Assembly.Location, _view.Assembly.Location, _addInAdapter.Assembly.Location, _addIn.Assembly.Location },
                _addInAdapter.FullName, _addIn.FullName);
            var view = (T)_hostAdapter.Invoke(new object[] { contract });
            AddInController.Add(view, domain);
            return view;
        }
    }

    /// <summary>
    /// Made in the add-in's application domain: loads the add-in's segments there and creates the
    /// add-in and its add-in-side adapter.
    /// </summary>
    internal sealed class AddInLoader : MarshalByRefObject
    {
        public IContract Load(string[] assemblyFiles, string addInAdapter, string addIn)
        {
            var assemblies = assemblyFiles.Select(Assembly.LoadFrom).ToList();
            var view = Activator.CreateInstance(assemblies[3].GetType(addIn));
            return (IContract)Activator.CreateInstance(assemblies[2].GetType(addInAdapter), view);
        }
    }

    public sealed class AddInController
    {
        private static readonly Dictionary<object, AddInController> Controllers = new Dictionary<object, AddInController>();
        private readonly object _view;
        private readonly AppDomain _domain;

        private AddInController(object view, AppDomain domain)
        {
            _view = view;
            _domain = domain;
        }

        internal static void Add(object view, AppDomain domain)
        {
            Controllers.Add(view, new AddInController(view, domain));
        }

        public static AddInController GetAddInController(object addInView)
        {
            return Controllers[addInView];
        }

        /// <summary>
        /// Unloads the add-in's application domain.
        /// </summary>
        public void Shutdown()
        {
            Controllers.Remove(_view);
            AppDomain.Unload(_domain);
        }
    }
}
