// Stand-in for the browser plug-in UI runtime (System.Windows.*): elements with a data context and a
// Loaded event, a user control with its name scope, a grid, one dispatcher queue, data templates, and
// Application.LoadComponent, which reads a component's embedded XAML: it creates the elements,
// registers their names, and wires event attributes to the component's methods.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Controls;
using System.Xml.Linq;

namespace System.Windows.Threading
{
    // The one UI thread: work is queued and run in turn when the host pumps it.
    public sealed class Dispatcher
    {
        private static readonly Queue<Action> Queue = new Queue<Action>();

        internal static readonly Dispatcher Current = new Dispatcher();

        /// <summary>
        /// Unlike the real dispatcher, which returns a DispatcherOperation and runs queued work
        /// from the UI thread's message loop, this stub returns nothing and runs the action only
        /// when Run is called.
        /// </summary>
        public void BeginInvoke(Action action) => Queue.Enqueue(action);

        public static void Run()
        {
            while (Queue.Count > 0) Queue.Dequeue()();
        }
    }
}

namespace System.Windows
{
    public class RoutedEventArgs : EventArgs
    {
    }

    public delegate void RoutedEventHandler(object sender, RoutedEventArgs e);

    public class FrameworkElement
    {
        // Bound properties, each with the path of the data context's property it writes to.
        internal readonly Dictionary<string, string> Bindings = new Dictionary<string, string>();

        public string Name { get; set; }

        public object DataContext { get; set; }

        public Threading.Dispatcher Dispatcher => Threading.Dispatcher.Current;

        public event RoutedEventHandler Loaded;

        internal virtual IEnumerable<FrameworkElement> LogicalChildren => Enumerable.Empty<FrameworkElement>();

        internal void RaiseLoaded()
        {
            Loaded?.Invoke(this, new RoutedEventArgs());
            foreach (FrameworkElement child in LogicalChildren) child.RaiseLoaded();
        }

        protected void UpdateSource(string propertyName, object value)
        {
            // Only a single property name is looked up on the data context, and values flow only
            // from element to source; the real Binding also takes dotted paths and by default
            // copies the source value into the element.
            if (DataContext != null && Bindings.TryGetValue(propertyName, out string path))
                DataContext.GetType().GetProperty(path).SetValue(DataContext, value);
        }
    }

    public sealed class DataTemplate
    {
        private readonly XElement _content;
        private readonly object _component;

        internal DataTemplate(XElement content, object component)
        {
            _content = content;
            _component = component;
        }

        // A new copy of the template's content, its events wired to the component that loaded it.
        public FrameworkElement LoadContent() => (FrameworkElement)Xaml.Create(_content, _component, null);
    }

    public class Application
    {
        public static void LoadComponent(object component, Uri resourceLocator)
        {
            string[] parts = resourceLocator.OriginalString.TrimStart('/').Split(";component/");
            using Stream stream = Assembly.Load(parts[0]).GetManifestResourceStream(parts[1])
                ?? throw new IOException("No resource " + resourceLocator + ".");
            // The real LoadComponent accepts any component, but this stub casts it to UserControl,
            // so any other component throws InvalidCastException.
            var control = (UserControl)component;
            Xaml.Apply(control, XElement.Load(stream), control, control);
        }
    }

    internal static class Xaml
    {
        private const string XamlNamespace = "http://schemas.microsoft.com/winfx/2006/xaml";

        // The CLR namespaces that each XML namespace of the elements stands for.
        private static readonly Dictionary<string, string[]> ClrNamespaces = new Dictionary<string, string[]>
        {
            ["http://schemas.microsoft.com/winfx/2006/xaml/presentation"] = new[] { "System.Windows.Controls", "System.Windows" },
            ["http://schemas.telerik.com/2008/xaml/presentation"] = new[] { "Telerik.Windows.Controls" },
        };

        internal static object Create(XElement element, object component, UserControl nameScope)
        {
            if (element.Name.LocalName == nameof(DataTemplate)) return new DataTemplate(element.Elements().Single(), component);
            Type type = ClrNamespaces[element.Name.NamespaceName].Select(n => typeof(Xaml).Assembly.GetType(n + "." + element.Name.LocalName)).FirstOrDefault(t => t != null)
                ?? throw new InvalidOperationException("Unknown element " + element.Name + ".");
            object target = Activator.CreateInstance(type);
            Apply(target, element, component, nameScope);
            return target;
        }

        internal static void Apply(object target, XElement element, object component, UserControl nameScope)
        {
            foreach (XAttribute attribute in element.Attributes())
            {
                string name = attribute.Name.LocalName;
                if (attribute.IsNamespaceDeclaration || attribute.Name == XName.Get("Class", XamlNamespace)) continue;
                EventInfo handledEvent = target.GetType().GetEvent(name);
                PropertyInfo property = target.GetType().GetProperty(name);
                if (name == "Name") nameScope?.Register(attribute.Value, (FrameworkElement)target);
                if (handledEvent != null)
                    handledEvent.AddEventHandler(target, Delegate.CreateDelegate(handledEvent.EventHandlerType, component, attribute.Value));
                else if (attribute.Value.StartsWith("{Binding "))
                    ((FrameworkElement)target).Bindings[name] = attribute.Value.Substring("{Binding ".Length).TrimEnd('}').Split(',')[0].Trim();
                else if (property != null)
                    property.SetValue(target, TypeDescriptor.GetConverter(property.PropertyType).ConvertFromInvariantString(attribute.Value));
                else throw new InvalidOperationException("Unknown attribute " + name + " on " + element.Name + ".");
            }
            foreach (XElement child in element.Elements())
            {
                string[] propertyElement = child.Name.LocalName.Split('.');
                if (propertyElement.Length == 2)
                    target.GetType().GetProperty(propertyElement[1]).SetValue(target, Create(child.Elements().Single(), component, nameScope));
                else if (target is Panel panel) panel.Children.Add((FrameworkElement)Create(child, component, nameScope));
                else ((UserControl)target).Content = (FrameworkElement)Create(child, component, nameScope);
            }
        }
    }
}

namespace System.Windows.Controls
{
    public class UserControl : FrameworkElement
    {
        private readonly Dictionary<string, FrameworkElement> _names = new Dictionary<string, FrameworkElement>();

        public FrameworkElement Content { get; set; }

        internal override IEnumerable<FrameworkElement> LogicalChildren => Content == null ? Enumerable.Empty<FrameworkElement>() : new[] { Content };

        internal void Register(string name, FrameworkElement element) => _names[name] = element;

        public object FindName(string name) => _names.TryGetValue(name, out FrameworkElement element) ? element : null;
    }

    public class Panel : FrameworkElement
    {
        public List<FrameworkElement> Children { get; } = new List<FrameworkElement>();

        internal override IEnumerable<FrameworkElement> LogicalChildren => Children;
    }

    /// <summary>
    /// The real Grid arranges its children in rows and columns; this stub has no row or column
    /// definitions and does no layout.
    /// </summary>
    public class Grid : Panel
    {
    }
}
