// Stand-in for the third-party scheduler control (Telerik.Windows.Controls.*): the schedule view with
// its appointments, categories and time markers and the user's create, edit and delete gestures through
// its edit dialog; the combo box; the command manager; appointments and their recurrence, with the
// RRULE text of a recurrence pattern parsed and written for real.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Windows;
using Telerik.Windows.Controls.ScheduleView;

namespace Telerik.Windows.Controls
{
    public sealed class ItemCollection : List<object>
    {
    }

    public class RadComboBox : FrameworkElement
    {
        private object _selectedItem;

        public ItemCollection Items { get; } = new ItemCollection();

        public string DisplayMemberPath { get; set; }

        public object SelectedItem
        {
            get => _selectedItem;
            set
            {
                _selectedItem = value;
                UpdateSource(nameof(SelectedItem), value);
            }
        }
    }

    public static class CommandManager
    {
        public static event EventHandler RequerySuggested;

        public static void InvalidateRequerySuggested() => RequerySuggested?.Invoke(null, EventArgs.Empty);
    }

    public sealed class AppointmentCreatedEventArgs : EventArgs
    {
        public AppointmentCreatedEventArgs(IAppointment createdAppointment) => CreatedAppointment = createdAppointment;

        public IAppointment CreatedAppointment { get; }
    }

    public abstract class AppointmentEventArgs : EventArgs
    {
        protected AppointmentEventArgs(IAppointment appointment) => Appointment = appointment;

        public IAppointment Appointment { get; }
    }

    public sealed class AppointmentDeletedEventArgs : AppointmentEventArgs
    {
        public AppointmentDeletedEventArgs(IAppointment appointment) : base(appointment)
        {
        }
    }

    public sealed class AppointmentEditedEventArgs : AppointmentEventArgs
    {
        public AppointmentEditedEventArgs(IAppointment appointment) : base(appointment)
        {
        }
    }

    public sealed class AppointmentEditingEventArgs : AppointmentEventArgs
    {
        public AppointmentEditingEventArgs(IAppointment appointment) : base(appointment)
        {
        }
    }

    // The edit dialog while it is open: the appointment it edits and its content, made from the template.
    public sealed class EditAppointmentDialog
    {
        internal EditAppointmentDialog(IAppointment appointment, FrameworkElement content)
        {
            Appointment = appointment;
            Content = content;
        }

        public IAppointment Appointment { get; }

        public FrameworkElement Content { get; }
    }

    public class RadScheduleView : FrameworkElement
    {
        public IEnumerable AppointmentsSource { get; set; }

        public IEnumerable CategoriesSource { get; set; } = new[] { "Work", "Personal", "Holiday" }.Select(n => new Category(n)).ToList();

        public IEnumerable TimeMarkersSource { get; set; } = new[] { "Free", "Busy", "Tentative", "OutOfOffice" }.Select(n => new TimeMarker(n)).ToList();

        // The edit dialog's own content, such as fields that the application adds.
        public DataTemplate EditAppointmentTemplate { get; set; }

        public event EventHandler<AppointmentCreatedEventArgs> AppointmentCreated;

        public event EventHandler<AppointmentDeletedEventArgs> AppointmentDeleted;

        public event EventHandler<AppointmentEditedEventArgs> AppointmentEdited;

        public event EventHandler<AppointmentEditingEventArgs> AppointmentEditing;

        // The user makes a new appointment, of the source's item type, in the edit dialog.
        public void CreateAppointment(Action<EditAppointmentDialog> edit)
        {
            var source = (IList)AppointmentsSource ?? throw new InvalidOperationException("The schedule view has no appointments yet.");
            Type itemType = source.GetType().GetInterfaces().First(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IList<>)).GetGenericArguments()[0];
            var appointment = (IAppointment)Activator.CreateInstance(itemType);
            ShowDialog(appointment, edit);
            source.Add(appointment);
            AppointmentCreated?.Invoke(this, new AppointmentCreatedEventArgs(appointment));
        }

        // The user edits a copy of the appointment in the edit dialog; closing it takes the copy's values.
        public void EditAppointment(IAppointment appointment, Action<EditAppointmentDialog> edit)
        {
            AppointmentEditing?.Invoke(this, new AppointmentEditingEventArgs(appointment));
            IAppointment copy = appointment.Copy();
            ShowDialog(copy, edit);
            appointment.CopyFrom(copy);
            AppointmentEdited?.Invoke(this, new AppointmentEditedEventArgs(appointment));
        }

        public void DeleteAppointment(IAppointment appointment)
        {
            ((IList)AppointmentsSource).Remove(appointment);
            AppointmentDeleted?.Invoke(this, new AppointmentDeletedEventArgs(appointment));
        }

        // The dialog may close only while the appointment reports no error; it asks again each time
        // the command manager suggests it. Refusing to close throws with the error.
        private void ShowDialog(IAppointment appointment, Action<EditAppointmentDialog> edit)
        {
            bool canClose = false;
            EventHandler requery = (sender, e) => canClose = string.IsNullOrEmpty((appointment as IDataErrorInfo)?.Error);
            CommandManager.RequerySuggested += requery;
            try
            {
                requery(null, EventArgs.Empty);
                FrameworkElement content = EditAppointmentTemplate?.LoadContent();
                if (content != null)
                {
                    content.DataContext = appointment;
                    content.RaiseLoaded();
                }
                edit(new EditAppointmentDialog(appointment, content));
                if (!canClose) throw new InvalidOperationException(((IDataErrorInfo)appointment).Error);
            }
            finally
            {
                CommandManager.RequerySuggested -= requery;
            }
        }
    }
}

namespace Telerik.Windows.Controls.ScheduleView
{
    public enum Importance { None, High, Low }

    public interface ICategory
    {
        string CategoryName { get; }
    }

    public interface ITimeMarker
    {
        string TimeMarkerName { get; }
    }

    public sealed class Category : ICategory
    {
        public Category(string categoryName) => CategoryName = categoryName;

        public string CategoryName { get; }
    }

    public sealed class TimeMarker : ITimeMarker
    {
        public TimeMarker(string timeMarkerName) => TimeMarkerName = timeMarkerName;

        public string TimeMarkerName { get; }
    }

    public interface IAppointment
    {
        IAppointment Copy();

        void CopyFrom(IAppointment other);
    }

    public class Appointment : IAppointment, INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Setting any of these properties raises no PropertyChanged here, unlike Telerik's
        /// Appointment, whose setters notify listeners; only a subclass calling OnPropertyChanged
        /// gets the event.
        /// </summary>
        public string UniqueId { get; set; } = Guid.NewGuid().ToString();

        public string Subject { get; set; }

        public DateTime Start { get; set; }

        public DateTime End { get; set; }

        public string Body { get; set; }

        public string Location { get; set; }

        public string Url { get; set; }

        public bool IsAllDayEvent { get; set; }

        public Importance Importance { get; set; }

        public ICategory Category { get; set; }

        public ITimeMarker TimeMarker { get; set; }

        public RecurrenceRule RecurrenceRule { get; set; }

        // The instance that holds the appointment's values.
        public T Storage<T>() where T : class => this as T;

        public virtual IAppointment Copy()
        {
            var copy = new Appointment();
            copy.CopyFrom(this);
            return copy;
        }

        public virtual void CopyFrom(IAppointment other)
        {
            var source = (Appointment)other;
            UniqueId = source.UniqueId;
            Subject = source.Subject;
            Start = source.Start;
            End = source.End;
            Body = source.Body;
            Location = source.Location;
            Url = source.Url;
            IsAllDayEvent = source.IsAllDayEvent;
            Importance = source.Importance;
            Category = source.Category;
            TimeMarker = source.TimeMarker;
            RecurrenceRule = source.RecurrenceRule;
        }

        protected virtual void OnPropertyChanged(string propertyName) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));

        protected void OnPropertyChanged<T>(Expression<Func<T>> propertyExpression) => OnPropertyChanged(((MemberExpression)propertyExpression.Body).Member.Name);
    }

    public enum RecurrenceFrequency { None, Daily, Weekly, Monthly, Yearly }

    [Flags]
    public enum RecurrenceDays { None = 0, Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64 }

    public class RecurrencePattern
    {
        public RecurrenceFrequency Frequency { get; set; }

        public int Interval { get; set; } = 1;

        public int? MaxOccurrences { get; set; }

        public DateTime? RepeatUntil { get; set; }

        public RecurrenceDays DaysOfWeekMask { get; set; }
    }

    public class RecurrenceRule
    {
        public RecurrenceRule(RecurrencePattern pattern) => Pattern = pattern;

        public RecurrencePattern Pattern { get; }
    }
}

namespace Telerik.Windows.Controls.ScheduleView.ICalendar
{
    // A recurrence pattern as RRULE text: FREQ, INTERVAL, COUNT, UNTIL and BYDAY.
    public static class RecurrencePatternHelper
    {
        private static readonly string[] Days = { "SU", "MO", "TU", "WE", "TH", "FR", "SA" };
        private const string UntilFormat = "yyyyMMdd'T'HHmmss'Z'";

        // Fills the pattern from the text; false when a part is unknown or malformed, or FREQ is missing.
        public static bool TryParseRecurrencePattern(string text, RecurrencePattern pattern)
        {
            // Only FREQ, INTERVAL, COUNT, UNTIL and BYDAY are understood; any other RRULE part
            // that iCalendar defines, such as BYMONTHDAY, BYSETPOS or WKST, makes this return
            // false.
            foreach (string part in text.Split(';', StringSplitOptions.RemoveEmptyEntries))
            {
                string[] pair = part.Split('=');
                if (pair.Length != 2) return false;
                string value = pair[1].ToUpperInvariant();
                switch (pair[0].ToUpperInvariant())
                {
                    case "FREQ":
                        if (!Enum.TryParse(value, true, out RecurrenceFrequency frequency) || !Enum.IsDefined(frequency) || char.IsDigit(value[0])) return false;
                        pattern.Frequency = frequency;
                        break;
                    case "INTERVAL":
                        if (!int.TryParse(value, NumberStyles.None, CultureInfo.InvariantCulture, out int interval) || interval < 1) return false;
                        pattern.Interval = interval;
                        break;
                    case "COUNT":
                        if (!int.TryParse(value, NumberStyles.None, CultureInfo.InvariantCulture, out int count) || count < 1) return false;
                        pattern.MaxOccurrences = count;
                        break;
                    case "UNTIL":
                        if (!DateTime.TryParseExact(value, new[] { UntilFormat, "yyyyMMdd'T'HHmmss", "yyyyMMdd" }, CultureInfo.InvariantCulture,
                            DateTimeStyles.AssumeUniversal | DateTimeStyles.AdjustToUniversal, out DateTime until)) return false;
                        pattern.RepeatUntil = until;
                        break;
                    case "BYDAY":
                        foreach (string day in value.Split(','))
                        {
                            // A day must be a bare two-letter code, so an iCalendar BYDAY entry
                            // with an ordinal prefix such as 1MO or -1FR makes this return false.
                            int index = Array.IndexOf(Days, day);
                            if (index < 0) return false;
                            pattern.DaysOfWeekMask |= (RecurrenceDays)(1 << index);
                        }
                        break;
                    default:
                        return false;
                }
            }
            return pattern.Frequency != RecurrenceFrequency.None;
        }

        public static string RecurrencePatternToString(RecurrencePattern pattern)
        {
            var parts = new List<string> { "FREQ=" + pattern.Frequency.ToString().ToUpperInvariant() };
            if (pattern.Interval != 1) parts.Add("INTERVAL=" + pattern.Interval.ToString(CultureInfo.InvariantCulture));
            if (pattern.MaxOccurrences != null) parts.Add("COUNT=" + pattern.MaxOccurrences.Value.ToString(CultureInfo.InvariantCulture));
            if (pattern.RepeatUntil != null) parts.Add("UNTIL=" + pattern.RepeatUntil.Value.ToString(UntilFormat, CultureInfo.InvariantCulture));
            if (pattern.DaysOfWeekMask != RecurrenceDays.None)
                parts.Add("BYDAY=" + string.Join(",", Days.Where((day, index) => pattern.DaysOfWeekMask.HasFlag((RecurrenceDays)(1 << index)))));
            return string.Join(";", parts);
        }
    }
}
