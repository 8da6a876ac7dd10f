// Stand-in for the application framework (Microsoft.LightSwitch.*), its application part: the client
// application and its details (commands, methods, the Initialized and LoggedIn hooks, showing screens),
// the factories that the generated implementation exports, and the model that the definition loader reads.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Linq;
using System.ServiceModel.DomainServices.Client;
using System.Xml.Linq;
using Microsoft.LightSwitch.Client;
using Microsoft.LightSwitch.Details.Client;
using Microsoft.LightSwitch.Details.Framework.Base;
using Microsoft.LightSwitch.Details.Framework.Client;
using Microsoft.LightSwitch.Framework.Client;
using Microsoft.LightSwitch.Model;

namespace Microsoft.LightSwitch
{
    public interface IExecutable
    {
        void Execute();
    }

    public interface IModule
    {
        IClientApplicationDetails Details { get; }
    }

    public interface IModuleFactory
    {
        IModule GetModule(IModuleDefinition moduleDefinition);
    }
}

namespace Microsoft.LightSwitch.Client
{
    public interface IClientApplication : IModule
    {
        IApplicationDefinition Definition { get; }

        void Initialize();

        void LogIn();

        object CreateDataWorkspace();
    }
}

namespace Microsoft.LightSwitch.ClientGenerated
{
    public interface IClientApplicationFactory
    {
        IClientApplication CreateApplication(IApplicationDefinition applicationDefinition);
    }
}

namespace Microsoft.LightSwitch.ClientGenerated.Implementation
{
    public abstract class ClientApplicationFactory : IClientApplicationFactory
    {
        protected abstract IClientApplication CreateApplication(IApplicationDefinition applicationDefinition);

        IClientApplication IClientApplicationFactory.CreateApplication(IApplicationDefinition applicationDefinition) => CreateApplication(applicationDefinition);
    }
}

namespace Microsoft.LightSwitch.Framework.Base
{
    public abstract class ModuleFactory : IModuleFactory
    {
        public abstract IModule GetModule(IModuleDefinition moduleDefinition);
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ModuleFactoryAttribute : Attribute
    {
        public ModuleFactoryAttribute(string moduleName) => ModuleName = moduleName;

        public string ModuleName { get; }
    }
}

namespace Microsoft.LightSwitch.Model
{
    public interface IApplicationDefinitionLoaderService
    {
        IEnumerable<Stream> LoadModelFragments();
    }

    public interface IModuleDefinition
    {
        string Name { get; }
    }

    public interface IApplicationDefinition
    {
        IEnumerable<IModuleDefinition> Modules { get; }

        string StartupScreen { get; }

        ScreenDefinition FindScreen(string screenName);
    }

    public sealed class ScreenDefinition
    {
        internal ScreenDefinition(XElement screen)
        {
            Name = (string)screen.Attribute("Name");
            Collections = screen.Elements("Collection").Select(c => (string)c.Attribute("Name")).ToList();
            ContentItems = screen.Elements("ContentItem").ToDictionary(c => (string)c.Attribute("Name"), c => (string)c.Attribute("Control"));
        }

        public string Name { get; }

        // The names of the screen's collections, in the order they load.
        public IReadOnlyList<string> Collections { get; }

        // Each content item shown by a custom control, with the control's type name.
        public IReadOnlyDictionary<string, string> ContentItems { get; }
    }

    // The model, read from the fragments that the application's definition loader gives.
    public sealed class ApplicationDefinition : IApplicationDefinition, IModuleDefinition
    {
        private readonly List<XElement> _modules;

        public ApplicationDefinition(IEnumerable<Stream> modelFragments) =>
            _modules = modelFragments.SelectMany(f => XDocument.Load(f).Root.Elements("Module")).ToList();

        public IEnumerable<IModuleDefinition> Modules => _modules.Select(m => new ApplicationDefinition(m));

        private ApplicationDefinition(XElement module) => _modules = new List<XElement> { module };

        public string Name => (string)_modules.Single().Attribute("Name");

        public string StartupScreen => _modules.Select(m => (string)m.Attribute("StartupScreen")).First(s => s != null);

        public ScreenDefinition FindScreen(string screenName) =>
            new ScreenDefinition(_modules.SelectMany(m => m.Elements("Screen")).Single(s => (string)s.Attribute("Name") == screenName));
    }
}

namespace Microsoft.LightSwitch.Framework.Client
{
    // What the host hands the runtime: the exports it composed. Starting anew also starts anew the
    // servers that the data contexts reach.
    public static class ClientRuntime
    {
        public static ExportProvider Exports { get; private set; }

        public static void Start(ExportProvider exports)
        {
            Exports = exports;
            InMemoryServer.Servers.Clear();
        }
    }

    internal interface IDetailsOwner
    {
        object Details { set; }
    }

    public abstract class ClientApplication<TApplication, TDetails> : IClientApplication, IDetailsOwner
        where TApplication : ClientApplication<TApplication, TDetails>
        where TDetails : ClientApplicationDetails<TApplication, TDetails>, new()
    {
        protected ClientApplication(IApplicationDefinition applicationDefinition)
        {
            Definition = applicationDefinition;
            Current = (TApplication)this;
        }

        public static TApplication Current { get; private set; }

        public IApplicationDefinition Definition { get; }

        public TDetails Details { get; private set; }

        object IDetailsOwner.Details { set => Details = (TDetails)value; }

        IClientApplicationDetails IModule.Details => (IClientApplicationDetails)Details;

        public void Initialize() => ClientApplicationDetails<TApplication, TDetails>.Entry.Current.Initialized((TApplication)this);

        public void LogIn() => ClientApplicationDetails<TApplication, TDetails>.Entry.Current.LoggedIn((TApplication)this);

        public abstract object CreateDataWorkspace();
    }

    public abstract class ClientApplication<TApplication, TDetails, TDataWorkspace> : ClientApplication<TApplication, TDetails>
        where TApplication : ClientApplication<TApplication, TDetails>
        where TDetails : ClientApplicationDetails<TApplication, TDetails>, new()
        where TDataWorkspace : new()
    {
        protected ClientApplication(IApplicationDefinition applicationDefinition) : base(applicationDefinition)
        {
        }

        public override object CreateDataWorkspace() => new TDataWorkspace();
    }
}

namespace Microsoft.LightSwitch.Details.Client
{
    public interface IClientApplicationDetails
    {
        // The application's commands, by name, in the order the application declares them.
        IEnumerable<KeyValuePair<string, IExecutable>> Commands { get; }

        IScreenObject ActiveScreen { get; }

        void InvokeMethod(object method, params object[] args);

        IScreenObject ShowScreen(string screenName);
    }

    public interface IScreenDetails
    {
        System.Windows.Threading.Dispatcher Dispatcher { get; }
    }
}

namespace Microsoft.LightSwitch.Details.Framework.Base
{
    // Hands the framework the field in which a details object keeps its data for one member.
    public delegate void DetailsCallback<TDetails, TData>(TDetails details, ref TData data, object state);

    public abstract class ApplicationDetails<TApplication, TDetails> where TDetails : ApplicationDetails<TApplication, TDetails>, new()
    {
        public TApplication Application { get; private set; }

        public static void Initialize(TApplication application)
        {
            ApplicationDetails<TApplication, TDetails> details = new TDetails();
            details.Application = application;
            ((IDetailsOwner)application).Details = details;
        }

        public class Entry
        {
        }
    }

    public sealed class ApplicationCommand<TApplication, TDetails> : IExecutable where TDetails : ApplicationDetails<TApplication, TDetails>, new()
    {
        private readonly TDetails _details;
        private readonly Entry _entry;

        private ApplicationCommand(TDetails details, Entry entry)
        {
            _details = details;
            _entry = entry;
        }

        public void Execute() => _entry.CreateExecutableObject(_details).Execute();

        public sealed class Data
        {
            internal ApplicationCommand<TApplication, TDetails> Command;
        }

        public sealed class Entry
        {
            internal static readonly List<Entry> All = new List<Entry>();

            public Entry(string name, Action<DetailsCallback<TDetails, Data>, TDetails, object> stub, Func<TDetails, IExecutable> createExecutableObject)
            {
                Name = name;
                Stub = stub;
                CreateExecutableObject = createExecutableObject;
                All.Add(this);
            }

            internal string Name { get; }

            internal Action<DetailsCallback<TDetails, Data>, TDetails, object> Stub { get; }

            internal Func<TDetails, IExecutable> CreateExecutableObject { get; }

            internal ApplicationCommand<TApplication, TDetails> GetItem(TDetails details)
            {
                ApplicationCommand<TApplication, TDetails> item = null;
                Stub((TDetails d, ref Data data, object state) => item = (data ??= new Data { Command = new ApplicationCommand<TApplication, TDetails>(d, this) }).Command, details, null);
                return item;
            }
        }
    }
}

namespace Microsoft.LightSwitch.Details.Framework
{
    public sealed class ApplicationMethod<TApplication, TDetails> where TDetails : ApplicationDetails<TApplication, TDetails>, new()
    {
        private readonly TDetails _details;
        private readonly Entry _entry;

        private ApplicationMethod(TDetails details, Entry entry)
        {
            _details = details;
            _entry = entry;
        }

        public IExecutable CreateInvocation(params object[] args) => new Invocation(this, args);

        // Runs the method unless its CanInvoke gives a reason not to, which is thrown.
        internal void Invoke(object[] args)
        {
            var arguments = new ReadOnlyCollection<object>(args);
            Exception refusal = _entry.CanInvoke(_details, arguments, null);
            if (refusal != null) throw refusal;
            _entry.InvokeMethod(_details, arguments);
        }

        private sealed class Invocation : IExecutable
        {
            private readonly ApplicationMethod<TApplication, TDetails> _method;
            private readonly object[] _args;

            internal Invocation(ApplicationMethod<TApplication, TDetails> method, object[] args)
            {
                _method = method;
                _args = args;
            }

            public void Execute() => ((IClientApplicationDetails)_method._details).InvokeMethod(_method, _args);
        }

        public sealed class Data
        {
            internal ApplicationMethod<TApplication, TDetails> Method;
        }

        public sealed class Entry
        {
            public Entry(string name, Action<DetailsCallback<TDetails, Data>, TDetails, object> stub,
                Func<TDetails, ReadOnlyCollection<object>, Exception, Exception> canInvoke, Action<TDetails, ReadOnlyCollection<object>> invokeMethod)
            {
                Stub = stub;
                CanInvoke = canInvoke;
                InvokeMethod = invokeMethod;
            }

            internal Action<DetailsCallback<TDetails, Data>, TDetails, object> Stub { get; }

            internal Func<TDetails, ReadOnlyCollection<object>, Exception, Exception> CanInvoke { get; }

            internal Action<TDetails, ReadOnlyCollection<object>> InvokeMethod { get; }

            internal ApplicationMethod<TApplication, TDetails> GetItem(TDetails details)
            {
                ApplicationMethod<TApplication, TDetails> item = null;
                Stub((TDetails d, ref Data data, object state) => item = (data ??= new Data { Method = new ApplicationMethod<TApplication, TDetails>(d, this) }).Method, details, null);
                return item;
            }
        }
    }
}

namespace Microsoft.LightSwitch.Details.Framework.Client
{
    public abstract class ClientApplicationDetails<TApplication, TDetails> : ApplicationDetails<TApplication, TDetails>
        where TDetails : ClientApplicationDetails<TApplication, TDetails>, new()
    {
        public new sealed class Entry : ApplicationDetails<TApplication, TDetails>.Entry
        {
            internal static Entry Current;

            public Entry(Action<TApplication> initialized, Action<TApplication> loggedIn)
            {
                Initialized = initialized;
                LoggedIn = loggedIn;
                Current = this;
            }

            internal Action<TApplication> Initialized { get; }

            internal Action<TApplication> LoggedIn { get; }
        }
    }

    public abstract class ClientApplicationDetails<TApplication, TDetails, TPropertySet, TCommandSet, TMethodSet> : ClientApplicationDetails<TApplication, TDetails>, IClientApplicationDetails
        where TDetails : ClientApplicationDetails<TApplication, TDetails, TPropertySet, TCommandSet, TMethodSet>, new()
        where TPropertySet : ClientApplicationPropertySet<TApplication, TDetails>, new()
        where TCommandSet : ClientApplicationCommandSet<TApplication, TDetails>, new()
        where TMethodSet : ClientApplicationMethodSet<TApplication, TDetails>, new()
    {
        protected ClientApplicationDetails()
        {
            Properties = new TPropertySet();
            Commands = new TCommandSet { Details = (TDetails)this };
            Methods = new TMethodSet { Details = (TDetails)this };
        }

        public TPropertySet Properties { get; }

        public TCommandSet Commands { get; }

        public TMethodSet Methods { get; }

        public IScreenObject ActiveScreen { get; private set; }

        IEnumerable<KeyValuePair<string, IExecutable>> IClientApplicationDetails.Commands =>
            ApplicationCommand<TApplication, TDetails>.Entry.All.Select(e => new KeyValuePair<string, IExecutable>(e.Name, e.GetItem((TDetails)this)));

        public void InvokeMethod(object method, params object[] args) => ((ApplicationMethod<TApplication, TDetails>)method).Invoke(args);

        protected virtual IScreenObject CreateScreen(string screenName, params object[] args) =>
            throw new ArgumentException("The application has no screen " + screenName + ".");

        public IScreenObject ShowScreen(string screenName) => ShowScreen(screenName, () => CreateScreen(screenName), null);

        // Makes the screen and shows it as the model describes it; it becomes the active screen.
        public IScreenObject ShowScreen(string screenId, Func<IScreenObject> createScreen, ReadOnlyCollection<object> args)
        {
            var application = (IClientApplication)Application;
            var screen = (ScreenObject)createScreen();
            screen.Show(application, application.Definition.FindScreen(screenId.Substring(screenId.IndexOf(':') + 1)));
            ActiveScreen = screen;
            return screen;
        }
    }

    public abstract class ClientApplicationPropertySet<TApplication, TDetails> where TDetails : ClientApplicationDetails<TApplication, TDetails>, new()
    {
    }

    public abstract class ClientApplicationCommandSet<TApplication, TDetails> where TDetails : ClientApplicationDetails<TApplication, TDetails>, new()
    {
        internal TDetails Details { get; set; }

        protected ApplicationCommand<TApplication, TDetails> GetItem(ApplicationCommand<TApplication, TDetails>.Entry entry) => entry.GetItem(Details);
    }

    public abstract class ClientApplicationMethodSet<TApplication, TDetails> where TDetails : ClientApplicationDetails<TApplication, TDetails>, new()
    {
        internal TDetails Details { get; set; }

        protected Microsoft.LightSwitch.Details.Framework.ApplicationMethod<TApplication, TDetails> GetItem(Microsoft.LightSwitch.Details.Framework.ApplicationMethod<TApplication, TDetails>.Entry entry) => entry.GetItem(Details);
    }
}
