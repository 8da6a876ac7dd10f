// Stand-in for the application framework (Microsoft.LightSwitch.*), its screen part: the screen object
// with its data workspace, collections and content items, and the custom controls that the model places
// on a screen.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Threading;
using Microsoft.LightSwitch.Details.Client;
using Microsoft.LightSwitch.Framework;
using Microsoft.LightSwitch.Model;
using Microsoft.LightSwitch.Presentation;

namespace Microsoft.LightSwitch.Client
{
    public interface IScreenObject
    {
        IScreenDetails Details { get; }
    }
}

namespace Microsoft.LightSwitch.Presentation
{
    public interface IContentItem
    {
        Client.IScreenObject Screen { get; }
    }

    public interface IContentItemProxy
    {
        event EventHandler<ControlAvailableEventArgs> ControlAvailable;
    }

    public sealed class ControlAvailableEventArgs : EventArgs
    {
        public ControlAvailableEventArgs(object control) => Control = control;

        public object Control { get; }
    }

    internal sealed class ContentItem : IContentItem, IContentItemProxy
    {
        internal ContentItem(Client.IScreenObject screen) => Screen = screen;

        public Client.IScreenObject Screen { get; }

        public FrameworkElement Control { get; private set; }

        public event EventHandler<ControlAvailableEventArgs> ControlAvailable;

        internal void Show(FrameworkElement control)
        {
            Control = control;
            control.DataContext = this;
            ControlAvailable?.Invoke(this, new ControlAvailableEventArgs(control));
            control.RaiseLoaded();
        }
    }
}

namespace Microsoft.LightSwitch.Framework.Client
{
    public interface IVisualCollection : IEnumerable
    {
        object AddNew();

        void Load();
    }

    // A screen's collection: what its entity set answered when loaded, with what was added on the screen.
    public sealed class VisualCollection<T> : IVisualCollection, IEnumerable<T> where T : EntityObject, new()
    {
        private readonly Func<EntitySet<T>> _entitySet;
        private readonly Action<bool> _loaded;
        private readonly List<T> _items = new List<T>();

        public VisualCollection(Func<EntitySet<T>> entitySet, Action<bool> loaded)
        {
            _entitySet = entitySet;
            _loaded = loaded;
        }

        /// <summary>
        /// Reads the whole entity set in one call, with no paging, unlike LightSwitch screen
        /// collections, which page their query results by default; a failed read leaves the
        /// collection empty and reports false through the callback.
        /// </summary>
        public void Load()
        {
            bool succeeded = true;
            _items.Clear();
            try { _items.AddRange(_entitySet()); }
            catch (InvalidOperationException) { succeeded = false; }
            _loaded?.Invoke(succeeded);
        }

        public T AddNew()
        {
            T item = _entitySet().AddNew();
            _items.Add(item);
            return item;
        }

        object IVisualCollection.AddNew() => AddNew();

        public IEnumerator<T> GetEnumerator() => _items.Where(i => !i.IsDeleted).GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class ScreenObject : Microsoft.LightSwitch.Client.IScreenObject, IScreenDetails
    {
        private readonly Dictionary<string, ContentItem> _contentItems = new Dictionary<string, ContentItem>();
        private Microsoft.LightSwitch.Client.IClientApplication _application;
        private DataWorkspaceObject _dataWorkspace;

        public IScreenDetails Details => this;

        Dispatcher IScreenDetails.Dispatcher => Dispatcher.Current;

        public ScreenDefinition Definition { get; private set; }

        protected DataWorkspaceObject DataWorkspaceObject => _dataWorkspace ??= (DataWorkspaceObject)_application.CreateDataWorkspace();

        // The collections, in the model's order.
        public IEnumerable<KeyValuePair<string, IVisualCollection>> Collections =>
            Definition.Collections.Select(c => new KeyValuePair<string, IVisualCollection>(c, (IVisualCollection)GetType().GetProperty(c).GetValue(this)));

        public IEnumerable<FrameworkElement> Controls => _contentItems.Values.Select(c => c.Control);

        public IContentItemProxy FindControl(string name) => _contentItems.TryGetValue(name, out ContentItem item) ? item : null;

        protected virtual void OnCreated()
        {
        }

        public void Save() => DataWorkspaceObject.SaveChanges();

        // Runs the Created hook, shows the custom controls, loads the collections, then runs what
        // all that queued on the dispatcher.
        internal void Show(Microsoft.LightSwitch.Client.IClientApplication application, ScreenDefinition definition)
        {
            _application = application;
            Definition = definition;
            foreach (string name in definition.ContentItems.Keys) _contentItems[name] = new ContentItem(this);
            OnCreated();
            foreach (KeyValuePair<string, string> item in definition.ContentItems)
                _contentItems[item.Key].Show((FrameworkElement)Activator.CreateInstance(GetType().Assembly.GetType(item.Value, true)));
            foreach (KeyValuePair<string, IVisualCollection> collection in Collections) collection.Value.Load();
            Dispatcher.Run();
        }
    }

    public abstract class ScreenObject<TDataWorkspace> : ScreenObject where TDataWorkspace : DataWorkspaceObject
    {
        public TDataWorkspace DataWorkspace => (TDataWorkspace)DataWorkspaceObject;
    }
}
