// Stand-in for Google's GData .NET client (Google.GData.Calendar): calendars and events served from
// the in-memory GoogleAccount. A calendar's id is the last part of its entry id, and its event feed
// is http://www.google.com/calendar/feeds/{calendar id}/private/full.
using System;
using System.Collections.Generic;
using System.Linq;
using Google.GData.Client;
using Google.GData.Extensions;

namespace Google.GData.Calendar
{
    [Serializable]
    public class CalendarEntry : AtomEntry
    {
        public string TimeZone { get; set; }
        public Where Location { get; set; }
        public bool Hidden { get; set; }
    }

    /// <summary>An event's status; its text is the status value.</summary>
    [Serializable]
    public class EventStatus
    {
        public static readonly EventStatus CONFIRMED = new EventStatus { Value = "http://schemas.google.com/g/2005#event.confirmed" };

        public string Value { get; set; }

        public override string ToString()
        {
            return Value;
        }
    }

    [Serializable]
    public class EventEntry : AtomEntry
    {
        public ExtensionCollection<Where> Locations { get; } = new ExtensionCollection<Where>();
        public ExtensionCollection<When> Times { get; } = new ExtensionCollection<When>();
        public ExtensionCollection<Reminder> Reminders { get; } = new ExtensionCollection<Reminder>();
        public ExtensionCollection<Who> Participants { get; } = new ExtensionCollection<Who>();
        public EventStatus Status { get; set; } = EventStatus.CONFIRMED;
    }

    public class EventFeed : Feed<EventEntry>
    {
        public EventFeed(IEnumerable<EventEntry> entries) : base(entries) { }
    }

    public class EventQuery
    {
        internal readonly string FeedUri;

        public EventQuery(string feedUri)
        {
            FeedUri = feedUri;
        }

        /// <summary>Only events updated at or after this time are returned.</summary>
        public DateTime StartDate { get; set; }
    }

    public class CalendarService : Service
    {
        public CalendarService(string applicationName) : base(applicationName) { }

        GoogleAccount Account => GoogleAccount.For(RequestFactory?.Token);

        public EventFeed Query(EventQuery query)
        {
            var found = Account.EventsOf(query.FeedUri).Where(e => e.Updated >= query.StartDate);
            return new EventFeed(found.Select(GoogleAccount.Copy).ToList());
        }

        /// <summary>
        /// A calendar posted to the own-calendars feed becomes a new, empty calendar; an event
        /// posted to a calendar's event feed is stored there. Both get a new id.
        /// </summary>
        public T Insert<T>(Uri feedUri, T entry) where T : AtomEntry
        {
            GoogleAccount account = Account;
            T stored = GoogleAccount.Copy(entry);
            stored.Id = new AtomId(account.NewId(feedUri.AbsoluteUri));
            stored.Updated = stored.Published = DateTime.Now;
            if (stored is CalendarEntry calendar)
            {
                account.Calendars.Add(calendar);
                account.Events.Add(calendar.Id.AbsoluteUri.Split('/').Last(), new List<EventEntry>());
            }
            else
            {
                account.EventsOf(feedUri.AbsoluteUri).Add(stored as EventEntry);
            }
            account.Changed();
            return GoogleAccount.Copy(stored);
        }

        public AtomEntry Get(string entryUri)
        {
            EventEntry found = Account.Events.Values.SelectMany(e => e).FirstOrDefault(e => e.Id.AbsoluteUri == entryUri);
            if (found == null) throw new InvalidOperationException("404 Not Found: " + entryUri);
            return GoogleAccount.Copy(found);
        }

        public T Update<T>(T entry) where T : EventEntry
        {
            var events = Account.Events.Values.First(e => e.Any(x => x.Id.AbsoluteUri == entry.Id.AbsoluteUri));
            T stored = GoogleAccount.Copy(entry);
            stored.Updated = DateTime.Now;
            events[events.FindIndex(e => e.Id.AbsoluteUri == entry.Id.AbsoluteUri)] = stored;
            Account.Changed();
            return GoogleAccount.Copy(stored);
        }
    }
}
