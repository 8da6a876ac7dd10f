// The host's part, a stand-in for the shell that loads the application: it composes the exports of the
// built assemblies, starts the application and its module, shows the navigation and the startup screen,
// then takes the user's gestures on the active screen, one command a line (see the README).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Composition.Hosting;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using Microsoft.LightSwitch;
using Microsoft.LightSwitch.Client;
using Microsoft.LightSwitch.ClientGenerated;
using Microsoft.LightSwitch.Details.Client;
using Microsoft.LightSwitch.Framework;
using Microsoft.LightSwitch.Framework.Base;
using Microsoft.LightSwitch.Framework.Client;
using Microsoft.LightSwitch.Model;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.ScheduleView;
using Telerik.Windows.Controls.ScheduleView.ICalendar;

namespace Shell
{
    public static class Program
    {
        private const string DateFormat = "yyyy-MM-dd HH:mm";

        private static readonly string[] AppointmentFields =
            { "UniqueId", "Subject", "Start", "End", "Body", "Location", "Url", "IsAllDayEvent", "Product", "Category", "Importance", "TimeMarker", "RecurrenceRule" };

        public static int Main() => Run(Console.In, Console.Out);

        public static int Run(TextReader input, TextWriter output)
        {
            Directory.SetCurrentDirectory(AppContext.BaseDirectory);
            var exports = new CompositionContainer(new DirectoryCatalog(AppContext.BaseDirectory, "ScheduleViewLightSwitchVB.*.dll"));
            ClientRuntime.Start(exports);
            var definition = new ApplicationDefinition(exports.GetExportedValue<IApplicationDefinitionLoaderService>().LoadModelFragments());
            IClientApplication application = exports.GetExportedValue<IClientApplicationFactory>().CreateApplication(definition);
            application.Initialize();
            application.LogIn();
            IModuleDefinition moduleDefinition = definition.Modules.Single();
            IModule module = exports.GetExportedValues<IModuleFactory>()
                .Single(f => f.GetType().GetCustomAttribute<ModuleFactoryAttribute>()?.ModuleName == moduleDefinition.Name)
                .GetModule(moduleDefinition);
            IClientApplicationDetails details = module.Details;
            output.WriteLine("Navigation:");
            foreach (KeyValuePair<string, IExecutable> command in details.Commands) output.WriteLine("  " + command.Key);
            details.ShowScreen(definition.StartupScreen);
            output.WriteLine("Screen: " + Screen(details).Definition.Name);

            string line;
            while ((line = input.ReadLine()) != null && line.Trim() != "quit")
            {
                try
                {
                    Execute(details, line.Trim(), output);
                    Dispatcher.Run();
                }
                catch (Exception e)
                {
                    output.WriteLine("refused: " + (e is TargetInvocationException ? e.InnerException : e).Message);
                }
            }
            return 0;
        }

        private static ScreenObject Screen(IClientApplicationDetails details) => (ScreenObject)details.ActiveScreen;

        private static void Execute(IClientApplicationDetails details, string line, TextWriter output)
        {
            string[] words = line.Split(' ', 2);
            string rest = words.Length > 1 ? words[1] : "";
            ScreenObject screen = Screen(details);
            RadScheduleView scheduler = ScheduleView(screen);
            RadScheduleView Scheduler() => scheduler ?? throw new InvalidOperationException("The screen holds no scheduler.");
            switch (words[0])
            {
                case "run":
                    details.Commands.Single(c => c.Key == rest).Value.Execute();
                    output.WriteLine("Screen: " + Screen(details).Definition.Name);
                    break;
                case "list":
                    foreach (KeyValuePair<string, IVisualCollection> collection in screen.Collections)
                    {
                        output.WriteLine(collection.Key);
                        Print(collection.Value.Cast<object>(), item => item.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly), output);
                    }
                    if (scheduler != null)
                    {
                        output.WriteLine("Scheduler");
                        Print(Appointments(scheduler), item => AppointmentFields.Select(f => item.GetType().GetProperty(f)), output);
                    }
                    break;
                case "add":
                    string[] added = rest.Split(' ', 2);
                    SetFields(screen, Collection(screen, added[0]).AddNew(), added.Length > 1 ? added[1] : "");
                    break;
                case "set":
                    string[] set = rest.Split(' ', 3);
                    SetFields(screen, Row(Collection(screen, set[0]).Cast<object>(), set[1]), set.Length > 2 ? set[2] : "");
                    break;
                case "delete":
                    string[] deleted = rest.Split(' ', 2);
                    ((EntityObject)Row(Collection(screen, deleted[0]).Cast<object>(), deleted[1])).Delete();
                    break;
                case "save":
                    screen.Save();
                    break;
                case "new":
                    Scheduler().CreateAppointment(dialog => FillDialog(scheduler, dialog, rest));
                    break;
                case "edit":
                    string[] edited = rest.Split(' ', 2);
                    Scheduler().EditAppointment(Row(Appointments(scheduler), edited[0]), dialog => FillDialog(scheduler, dialog, edited.Length > 1 ? edited[1] : ""));
                    break;
                case "remove":
                    Scheduler().DeleteAppointment(Row(Appointments(scheduler), rest));
                    break;
                default:
                    throw new InvalidOperationException("Unknown command " + words[0] + ".");
            }
        }

        private static void Print<T>(IEnumerable<T> rows, Func<T, IEnumerable<PropertyInfo>> fields, TextWriter output)
        {
            int number = 0;
            foreach (T row in rows)
                output.WriteLine("  " + ++number + ". " + string.Join(" | ", fields(row).Select(f => f.Name + "=" + Format(f.GetValue(row)))));
        }

        private static string Format(object value) => value switch
        {
            null => "",
            DateTime date => date.ToString(DateFormat, CultureInfo.InvariantCulture),
            EntityObject entity => Format((entity.GetType().GetProperty("Name") ?? entity.GetType().GetProperty("Id")).GetValue(entity)),
            ICategory category => category.CategoryName,
            ITimeMarker timeMarker => timeMarker.TimeMarkerName,
            RecurrenceRule rule => RecurrencePatternHelper.RecurrencePatternToString(rule.Pattern),
            string text => text,
            IEnumerable items => string.Join(",", items.Cast<object>().Select(Format)),
            _ => Convert.ToString(value, CultureInfo.InvariantCulture),
        };

        private static IVisualCollection Collection(ScreenObject screen, string name) =>
            screen.Collections.Where(c => c.Key == name).Select(c => c.Value).SingleOrDefault()
            ?? throw new InvalidOperationException("The screen has no collection " + name + ".");

        private static T Row<T>(IEnumerable<T> rows, string number) =>
            rows.ElementAtOrDefault(int.Parse(number, CultureInfo.InvariantCulture) - 1) ?? throw new InvalidOperationException("No row " + number + ".");

        private static IEnumerable<IAppointment> Appointments(RadScheduleView view) => (view.AppointmentsSource ?? Array.Empty<IAppointment>()).Cast<IAppointment>();

        private static IEnumerable<FrameworkElement> Tree(FrameworkElement element) =>
            new[] { element }.Concat(element is UserControl control && control.Content != null ? Tree(control.Content)
                : element is Panel panel ? panel.Children.SelectMany(Tree) : Enumerable.Empty<FrameworkElement>());

        private static RadScheduleView ScheduleView(ScreenObject screen) => screen.Controls.SelectMany(Tree).OfType<RadScheduleView>().FirstOrDefault();

        private static IEnumerable<KeyValuePair<string, string>> Fields(string fields) =>
            fields.Split('|', StringSplitOptions.RemoveEmptyEntries).Select(f => f.Split('=', 2))
                .Select(f => f.Length == 2 ? new KeyValuePair<string, string>(f[0].Trim(), f[1].Trim()) : throw new FormatException("A field is Name=Value: " + f[0]));

        // A grid row's fields; an entity is picked by its Name from the data workspace's entity set.
        private static void SetFields(ScreenObject screen, object row, string fields)
        {
            foreach (KeyValuePair<string, string> field in Fields(fields))
            {
                PropertyInfo property = Property(row, field.Key);
                object value = typeof(EntityObject).IsAssignableFrom(property.PropertyType)
                    ? ByName(EntitySet(screen, property.PropertyType), property.PropertyType.GetProperty("Name"), field.Value)
                    : Parse(field.Value, property.PropertyType);
                property.SetValue(row, value);
            }
        }

        private static IEnumerable<object> EntitySet(ScreenObject screen, Type entityType)
        {
            object workspace = screen.GetType().GetProperty("DataWorkspace").GetValue(screen);
            Type setType = typeof(EntitySet<>).MakeGenericType(entityType);
            return workspace.GetType().GetProperties().Select(p => p.GetValue(workspace))
                .SelectMany(service => service.GetType().GetProperties().Where(p => p.PropertyType == setType).Select(p => p.GetValue(service)))
                .Cast<IEnumerable>().SelectMany(set => set.Cast<object>());
        }

        private static object ByName(IEnumerable<object> items, PropertyInfo name, string value) =>
            items.FirstOrDefault(i => Equals(name.GetValue(i)?.ToString(), value)) ?? throw new InvalidOperationException("Nothing named " + value + ".");

        // The dialog's fields: the appointment's own, and any other through the dialog's combo box; an empty value clears a field.
        private static void FillDialog(RadScheduleView view, EditAppointmentDialog dialog, string fields)
        {
            IAppointment appointment = dialog.Appointment;
            foreach (KeyValuePair<string, string> field in Fields(fields))
            {
                if (typeof(Appointment).GetProperty(field.Key) == null)
                {
                    RadComboBox combo = Tree(dialog.Content).OfType<RadComboBox>().Single();
                    combo.SelectedItem = ByName(combo.Items, combo.Items.FirstOrDefault()?.GetType().GetProperty(combo.DisplayMemberPath), field.Value);
                    continue;
                }
                PropertyInfo property = Property(appointment, field.Key);
                object value = field.Value == "" ? Parse(field.Value, property.PropertyType)
                    : property.PropertyType == typeof(ICategory) ? ByName(view.CategoriesSource.Cast<object>(), typeof(ICategory).GetProperty("CategoryName"), field.Value)
                    : property.PropertyType == typeof(ITimeMarker) ? ByName(view.TimeMarkersSource.Cast<object>(), typeof(ITimeMarker).GetProperty("TimeMarkerName"), field.Value)
                    : property.PropertyType == typeof(RecurrenceRule) ? RecurrenceRuleOf(field.Value)
                    : Parse(field.Value, property.PropertyType);
                property.SetValue(appointment, value);
            }
        }

        private static PropertyInfo Property(object row, string name) =>
            row.GetType().GetProperty(name) ?? throw new InvalidOperationException("No field " + name + ".");

        private static object Parse(string value, Type type)
        {
            Type valueType = Nullable.GetUnderlyingType(type) ?? type;
            if (value == "" && (valueType != type || !type.IsValueType)) return null;
            if (valueType == typeof(DateTime)) return DateTime.ParseExact(value, DateFormat, CultureInfo.InvariantCulture);
            if (valueType.IsEnum) return Enum.Parse(valueType, value, true);
            return Convert.ChangeType(value, valueType, CultureInfo.InvariantCulture);
        }

        private static RecurrenceRule RecurrenceRuleOf(string text)
        {
            var pattern = new RecurrencePattern();
            return RecurrencePatternHelper.TryParseRecurrencePattern(text, pattern) ? new RecurrenceRule(pattern) : throw new FormatException("Not a recurrence rule: " + text);
        }
    }
}
