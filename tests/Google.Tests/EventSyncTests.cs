using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Google.GData.Calendar;
using Google.GData.Client;
using Google.GData.Extensions;
using Newtonsoft.Json;
using Xunit;

namespace TALVINORGoogle.Tests
{
    // 001's Calendar against the in-memory Google account and a gsync.exe played on 127.0.0.1.
    public class EventSyncTests
    {
        const string Feed = "http://www.google.com/calendar/feeds/cal1/private/full";
        static readonly DateTime Start = new DateTime(2030, 1, 2, 9, 0, 0);
        // The minimum change date each sync is given: events changed on Google since then are read.
        static readonly DateTime Since = new DateTime(2024, 1, 1);
        // When the Google copies of linked events were last changed (UTC).
        static readonly DateTime Ten = ContactSyncTests.Utc("2024-05-01T10:00:00");

        static GoogleAccount Account(out string token, params EventEntry[] events)
        {
            token = Guid.NewGuid().ToString();
            var account = new GoogleAccount(token);
            account.Groups.Add(new Google.Contacts.Group { Id = "g6", Title = "System Group: My Contacts" });
            account.Events["cal1"] = events.ToList();
            return account;
        }

        static EventEntry GoogleEvent(string id, string title, DateTime updated, string pcrid)
        {
            var entry = new EventEntry { Id = new AtomId(Feed + "/" + id), Updated = updated };
            entry.Title.Text = title;
            entry.Times.Add(new When(Start, Start.AddHours(1)));
            if (pcrid != null) entry.ExtensionElements.Add(new ExtendedProperty(pcrid, "pcrid"));
            return entry;
        }

        static TALVINOREvent ServerEvent(string id, string googleId, string title, string modified)
        {
            return new TALVINOREvent { talvinorId = id, googleId = googleId, title = title, location = "Room 1", description = "",
                startDate = "2030-01-02T09:00:00", endDate = "2030-01-02T10:00:00", lastModified = modified };
        }

        static Calendar Sync(Gsync gsync, string token, params TALVINOREvent[] events)
        {
            gsync.EventsJson = JsonConvert.SerializeObject(new TALVINOREvents { update = events });
            var sync = new Calendar("jo|sales", "42", gsync.BaseUrl);
            sync.SetAuthToken(token);
            return sync;
        }

        static string Pcrid(EventEntry entry)
        {
            return entry.ExtensionElements.OfType<ExtendedProperty>().Single(p => p.Name == "pcrid").Value;
        }

        [Fact]
        public void EventSyncCarriesNewEventsBothWays()
        {
            EventEntry lunch = GoogleEvent("lunch", "Lunch", DateTime.Now, null);
            var ann = new Who { Email = "ann@example.com", ValueString = "Ann" };
            ann.Attendee_Status.Value = "accepted";
            lunch.Participants.Add(ann);
            GoogleAccount account = Account(out string token, lunch);
            TALVINOREvent interview = ServerEvent("E1", "", "Interview", "2024-05-01T10:00:00");
            interview.description = "Café with Zoë";
            interview.alarm = new Alarm { hours = 1, alarmType = "Email" };
            interview.attendees = new[] { new Attendee { name = "Bob", email = "bob@example.com", status = "invited" } };
            using (var gsync = new Gsync())
            {
                Assert.True(Sync(gsync, token, interview).SyncEvents("cal1", Since, "UTC", "", ""));

                EventEntry added = account.Events["cal1"].Single(e => e.Title.Text == "Interview");
                Assert.Equal("E1", Pcrid(added));
                Assert.Equal("Café with Zoë", added.Summary.Text);
                Assert.Equal("invited", added.Participants.Single().Attendee_Status.Value);
                Assert.Equal(Reminder.ReminderMethod.email, added.Reminders.Single().Method);
                Assert.Equal("<root><event><pcrid>E1</pcrid><googleid>" + added.Id.AbsoluteUri + "</googleid></event></root>", gsync.Call("savegoogleid")["xml"]);
                string xml = gsync.Call("dosyncfromgoogle")["xml"];
                Assert.Contains("<new_events><event><talvinor_id></talvinor_id><google_id>" + lunch.Id.AbsoluteUri + "</google_id><start_date>2030-01-02T09:00:00.000</start_date>", xml);
                Assert.Contains("<title>Lunch</title>", xml);
                Assert.Contains("<person><name>Ann</name><email>ann@example.com</email><status>accepted</status></person>", xml);
                Assert.Equal("false", gsync.Call("setlastsync")["contact"]);
            }
        }

        [Fact]
        public void AnEventEditedOnGoogleIsReadWhateverDayItStarts()
        {
            EventEntry review = GoogleEvent("e6", "Review", DateTime.Now, "E6");
            review.Times[0] = new When(Since.AddDays(-30), Since.AddDays(-30).AddHours(1));
            GoogleAccount account = Account(out string token, review);
            using (var gsync = new Gsync())
            {
                Sync(gsync, token).SyncEvents("cal1", Since, "UTC", "", "");

                Assert.Contains("<update_events><event><talvinor_id>E6</talvinor_id>", gsync.Call("dosyncfromgoogle")["xml"]);
            }
        }

        [Fact]
        public void OneOddEventLeavesTheRestOfThePassGoing()
        {
            // Google holds an event without times and two copies of one linked event; the server
            // changed an event and left the dates of another empty.
            EventEntry recurring = GoogleEvent("rec", "Standup", DateTime.Now, null);
            recurring.Times.Clear();
            EventEntry undated = GoogleEvent("e7", "Call", Ten, "E7"), e8 = GoogleEvent("e8", "Old title", Ten, "E8");
            GoogleAccount account = Account(out string token, recurring, GoogleEvent("c1", "Copy", DateTime.Now, "E9"), GoogleEvent("c2", "Copy", DateTime.Now, "E9"), undated, e8);
            TALVINOREvent noDates = ServerEvent("E7", undated.Id.AbsoluteUri, "Call", "2024-05-01T11:00:00");
            noDates.startDate = noDates.endDate = "";
            using (var gsync = new Gsync())
            {
                Sync(gsync, token, noDates, ServerEvent("E8", e8.Id.AbsoluteUri, "Server title", "2024-05-01T11:00:00")).SyncEvents("cal1", Since, "UTC", "", "");

                Assert.Equal("Server title", account.Events["cal1"].Single(e => e.Id.AbsoluteUri == e8.Id.AbsoluteUri).Title.Text);
                XElement request = XElement.Parse(gsync.Call("dosyncfromgoogle")["xml"]);
                Assert.Equal(new[] { "E9" }, request.Element("update_events").Elements("event").Select(e => (string)e.Element("talvinor_id")));
                Assert.Empty(request.Element("new_events").Elements());
            }
        }

        [Fact]
        public void FirstEventSyncCreatesTheCalendarAndSavesItsId()
        {
            GoogleAccount account = Account(out string token);
            using (var gsync = new Gsync())
            {
                Sync(gsync, token, ServerEvent("E1", "", "Interview", "2024-05-01T10:00:00"))
                    .SyncEvents("", Since, "America/New_York", "Office", "Interviews");

                CalendarEntry calendar = account.Calendars.Single();
                Assert.Equal("PCRecruiter sales", calendar.Title.Text);
                Assert.Equal("America/New_York", calendar.TimeZone);
                Assert.Equal("Office", calendar.Location.ValueString);
                string calendarId = calendar.Id.AbsoluteUri.Split('/').Last();
                Assert.Equal(calendarId, gsync.Call("savecalendarid")["calId"]);
                Assert.Equal("True", gsync.Call("retrieveevents")["initial"]);
                Assert.Equal("E1", Pcrid(account.Events[calendarId].Single()));
            }
        }

        [Fact]
        public void NewerSideWinsForLinkedEvents()
        {
            EventEntry e2 = GoogleEvent("e2", "Old title", Ten, "E2");
            EventEntry e3 = GoogleEvent("e3", "Google title", Ten.AddHours(1), "E3");
            GoogleAccount account = Account(out string token, e2, e3);
            using (var gsync = new Gsync())
            {
                Sync(gsync, token, ServerEvent("E2", e2.Id.AbsoluteUri, "Server title", "2024-05-01T11:00:00"),
                    ServerEvent("E3", e3.Id.AbsoluteUri, "Server title", "2024-05-01T10:00:00")).SyncEvents("cal1", Since, "UTC", "", "");

                Assert.Equal(new[] { "Server title", "Google title" }, account.Events["cal1"].Select(e => e.Title.Text));
                string xml = gsync.Call("dosyncfromgoogle")["xml"];
                Assert.Contains("<update_events><event><talvinor_id>E3</talvinor_id>", xml);
                Assert.DoesNotContain("E2", xml);
            }
        }

        [Fact]
        public void NewAndChangedServerEventsBothReachGoogleInOnePass()
        {
            EventEntry e2 = GoogleEvent("e2", "Old title", Ten, "E2");
            GoogleAccount account = Account(out string token, e2);
            using (var gsync = new Gsync())
            {
                Sync(gsync, token, ServerEvent("E1", "", "Interview", "2024-05-01T10:00:00"),
                    ServerEvent("E2", e2.Id.AbsoluteUri, "Server title", "2024-05-01T11:00:00")).SyncEvents("cal1", Since, "UTC", "", "");

                Assert.Equal(new[] { "Server title", "Interview" }, account.Events["cal1"].Select(e => e.Title.Text));
            }
        }

        [Fact]
        public void AnAttendeeAddedOnTheServerAloneReachesGoogle()
        {
            EventEntry e4 = GoogleEvent("e4", "Interview", Ten, "E4");
            e4.Summary.Text = "";
            GoogleAccount account = Account(out string token, e4);
            TALVINOREvent interview = ServerEvent("E4", e4.Id.AbsoluteUri, "Interview", "2024-05-01T11:00:00");
            interview.attendees = new[] { new Attendee { name = "Bob", email = "bob@example.com", status = "invited" } };
            using (var gsync = new Gsync())
            {
                Sync(gsync, token, interview).SyncEvents("cal1", Since, "UTC", "", "");

                Assert.Equal("bob@example.com", account.Events["cal1"].Single().Participants.Single().Email);
            }
        }

        [Fact]
        public void AFailedPushToGoogleLeavesTheLastSyncMark()
        {
            GoogleAccount account = Account(out string token);
            using (var gsync = new Gsync())
            {
                // Its Google copy is gone, so updating it there throws.
                Sync(gsync, token, ServerEvent("E5", Feed + "/gone", "Interview", "2024-05-01T11:00:00")).SyncEvents("cal1", Since, "UTC", "", "");

                Assert.True(gsync.Received("dosyncfromgoogle"));
                Assert.False(gsync.Received("setlastsync"));
            }
        }
    }
}
