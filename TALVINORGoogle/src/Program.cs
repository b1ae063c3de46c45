/*
 * Runs a two-way event sync between a Google calendar, reached through the GData client with an
 * AuthSub token, and a remote service endpoint built from a base URL. SyncEvents drives one pass.
 * It makes sure a calendar exists, pulls the Google events changed since a date and then the
 * service's events, and sorts both into new and update collections held in instance fields. It
 * then writes to Google, posts Google's changes to the service, and marks the last sync. Events
 * are paired through a pcrid extended property on the Google side that holds the service's
 * talvinorId. The token must be set through ExchangeForPermanentToken or SetAuthToken before the
 * first Google call, because GetCalendarService builds its service once and caches it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Google.GData.Client;
using Google.GData.Calendar;
using Google.GData.Contacts;
using Google.GData.Extensions;
using System.Net;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using System.Security;
using Newtonsoft.Json;
using System.Collections.Specialized;
using System.Globalization;

namespace TALVINORGoogle
{
    /// <summary>
    /// Built per user with a username, an id and a base URL. The token and calendar link stored on
    /// it feed every later Google and service call.
    /// </summary>
    public class Calendar
    {
        /// <summary>
        /// Class members
        /// </summary>
        string _token, _username, _pcrid, _dbname;
        /// <summary>
        /// Calendar id, either passed to SyncEvents or cut from a newly inserted calendar's id URI.
        /// GetCalendarUrl places it into the event feed URL, so it must be set before any event is
        /// read or written.
        /// </summary>
        string _calendarLink;
        CalendarEntry _calendar;
        /// <summary>
        /// Application name handed to the request factory and the calendar service.
        /// </summary>
        const string APPNAME = "PCRecruiter-1.0";
        /// <summary>
        /// Every service call, GET or POST, goes to this one endpoint and chooses its work through
        /// the action parameter.
        /// </summary>
        string _gsyncUrl;

        CalendarService _calendarService;
        /// <summary>
        /// Google events that have no pcrid property; they are posted to the service as new events.
        /// </summary>
        List<EventEntry> GoogleNewEvents;
        /// <summary>
        /// Google events that carry a pcrid, keyed by that value. An entry is removed when the
        /// service's copy of the event is newer.
        /// </summary>
        Dictionary<string, EventEntry> GoogleUpdateEvents;
        /// <summary>
        /// Service events with an empty googleId, which are inserted into Google.
        /// </summary>
        List<TALVINOREvent> TALVINORNewEvents;
        /// <summary>
        /// Service events whose fields are written over their existing Google copy.
        /// </summary>
        List<TALVINOREvent> TALVINORUpdateEvents;

        DateTime lastSync;
        /// <summary>
        /// Copied from SyncEvents' minChangeDate and sent along when a new calendar id is saved.
        /// </summary>
        DateTime syncStartDate;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="username"></param>
        /// <param name="pcrid"></param>
        /// <param name="baseurl"></param>
        public Calendar(string username, string pcrid, string baseurl)
        {
            // A value such as "user1|db1" gives _username "user1" and _dbname "db1", and any parts
            // after the second are dropped. A value without '|' leaves _dbname null, so a new
            // calendar's title ends right after its fixed prefix.
            string[] auth = username.Split('|');
            if (auth.Length > 1)
            {
                _username = auth[0];
                _dbname = auth[1];
            }
            else
            {
                _username = username;
            }
            
            _pcrid = pcrid;
            // Endpoint for every service call, formed by appending the executable path to baseurl.
            _gsyncUrl = baseurl + @"/gsync.exe";

            // These start empty here, are filled by SyncEvents and are not cleared anywhere in the
            // class. A second SyncEvents call on the same instance therefore still holds the first
            // call's entries.
            GoogleNewEvents = new List<EventEntry>();
            GoogleUpdateEvents = new Dictionary<string, EventEntry>();
            TALVINORNewEvents = new List<TALVINOREvent>();
            TALVINORUpdateEvents = new List<TALVINOREvent>();
        }

        /// <summary>
        /// Get Google Authentication URL
        /// </summary>
        /// <param name="returnUrl"></param>
        /// <returns></returns>
        public string GetAuthorizationUrl(string returnUrl)
        {
            // The return address is switched to HTTPS before it goes into the request URL. The
            // scope string asks for both the calendar feed and the contacts feed, separated by a
            // space.
            returnUrl = returnUrl.Replace("http://", "https://");
            string scope = "http://www.google.com/calendar/feeds/ http://www.google.com/m8/feeds/";
            // secure is false and session is true, so the one-time token Google hands back can be
            // traded for a session token by ExchangeForPermanentToken.
            return Google.GData.Client.AuthSubUtil.getRequestUrl(returnUrl, scope, false, true);
        }

        /// <summary>
        /// Exchange single use token for permanent authentication token
        /// </summary>
        /// <param name="token"></param>
        /// <returns></returns>
        public string ExchangeForPermanentToken(string token)
        {
            // With a null key the exchange request goes unsigned. The session token is kept in
            // _token for GetCalendarService and also returned so the caller can store it.
            _token = Google.GData.Client.AuthSubUtil.exchangeForSessionToken(token, null);
            return _token;
        }

        /// <summary>
        /// Set Authentication Token
        /// </summary>
        /// <param name="permanentToken"></param>
        /// <returns></returns>
        public bool SetAuthToken(string permanentToken)
        {
            // Only stores the value without checking it. It takes effect only if
            // GetCalendarService has not yet built its cached service.
            _token = permanentToken;
            return true;
        }

        /// <summary>
        /// Synchronize Events
        /// </summary>
        /// <param name="calendarLink"></param>
        /// <param name="minChangeDate"></param>
        /// <param name="timezone"></param>
        /// <param name="location"></param>
        /// <returns></returns>
        public bool SyncEvents(string calendarLink, DateTime minChangeDate, string timezone, string location, string calDescription)
        {
            // Every failure inside is swallowed and the method still returns true, so the return
            // value never reports whether the sync worked.
            try
            {
                bool isNewCalendar = false;
                _calendarLink = calendarLink;
                // Kept for SaveCalendarGroupLink, which sends it along with the new calendar's id.
                syncStartDate = minChangeDate;

                // With no link given, a calendar is created and its id is saved to the service
                // first. isNewCalendar then marks the later event request as initial.
                if (string.IsNullOrEmpty(_calendarLink))
                {
                    CreateTALVINORCalendar(timezone, location, calDescription);
                    // Must follow CreateTALVINORCalendar, which fills _calendarLink and therefore
                    // the calId that is sent.
                    SaveCalendarGroupLink();
                    isNewCalendar = true;
                }

                // Retrieve Google Events
                EventFeed response = RetrieveGoogleEvents(minChangeDate);
                IExtensionElementFactory metaglueEvent;
                // Each Google event goes into exactly one collection. With a pcrid extended
                // property it is an update keyed by that id; without one it counts as new.
                foreach (EventEntry gevent in response.Entries)
                {
                    bool addToUpdate = true;
                    string talvinorId = "";
                    // The scan stops at the first pcrid property, so only that value is used.
                    for (int i = 0; i < gevent.ExtensionElements.Count; i++)
                    {
                        metaglueEvent = gevent.ExtensionElements[i];
                        if(metaglueEvent is ExtendedProperty)
                        {
                            ExtendedProperty custom = (ExtendedProperty) metaglueEvent;
                            if (custom.Name == "pcrid")
                            {
                                talvinorId = custom.Value;
                                addToUpdate = false;
                                break;
                            }
                        }                    
                    }

                    // Of two Google events with the same pcrid, the later one is kept.
                    if (addToUpdate)
                        GoogleNewEvents.Add(gevent);
                    else
                        GoogleUpdateEvents[talvinorId] = gevent;
                }

                // Retrieve TALVINOR Events
                TALVINOREvents events = GetAllEventJson(isNewCalendar);
                // Service events are sorted three ways. An empty googleId means the event is new
                // to Google. A googleId whose pcrid also changed in Google is settled by the newer
                // timestamp. Any other event is pushed over its Google copy.
                foreach (TALVINOREvent talvinorEvent in events.update)
                {
                    string talvinorId = talvinorEvent.talvinorId;
                    // Only the empty string counts as new; a null googleId goes down the paired
                    // path.
                    if (talvinorEvent.googleId == "")
                    {
                        TALVINORNewEvents.Add(talvinorEvent);
                    }
                    else
                    {
                        if (GoogleUpdateEvents.ContainsKey(talvinorId))
                        {
                            DateTime googleUpdated = GoogleUpdateEvents[talvinorId].Updated;
                            DateTime talvinorUpdated;
                            // If parsing fails talvinorUpdated stays DateTime.MinValue, so the Google
                            // copy wins.
                            DateTime.TryParseExact(talvinorEvent.lastModified, "s", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out talvinorUpdated);
                            // Example: the service changed the event at 10:05 and Google at 10:00.
                            // The service version is queued and Google's change is removed from
                            // the post. On a tie, or when Google's time is later, the service
                            // event is skipped and Google's copy is sent to the service instead.
                            if (talvinorUpdated > googleUpdated)
                            {
                                TALVINORUpdateEvents.Add(talvinorEvent);
                                GoogleUpdateEvents.Remove(talvinorId);
                            }
                        }
                        else
                        {
                            TALVINORUpdateEvents.Add(talvinorEvent);
                        }
                    }
                }

                // Sync events to Google and TALVINOR
                bool pushed = true;
                // Google is written first, which also posts the newly assigned Google ids to the
                // service before SyncEventsToTALVINOR sends Google's own changes.
                try { SyncEventsToGoogle(); }
                catch { pushed = false; }

                // SyncEventsToTALVINOR traps its own errors, so a failed post there still lets the
                // last-sync mark be set.
                try { SyncEventsToTALVINOR(); }
                catch { pushed = false; }

                // The last-sync mark is not set when a push threw, so the next pass sends its
                // changes again.
                try { if (pushed) UpdateLastEventSync(); }
                catch { }
            }
            catch {}
            return true;
        }

        /// <summary>
        /// Create new Pcrecruiter Calendar
        /// </summary>
        /// <param name="timezone"></param>
        /// <param name="location"></param>
        public void CreateTALVINORCalendar(string timezone, string location, string calDescription)
        {
            // Needs the token, since the cached service carries it. The calendar goes into the
            // user's own-calendars feed with the fixed prefix plus _dbname as its title, and with
            // the given description, time zone and location, and it is not hidden.
            CalendarService service = GetCalendarService();
            Uri insertUri = new Uri("http://www.google.com/calendar/feeds/default/owncalendars/full");
            CalendarEntry entry = new CalendarEntry();
            entry.Title.Text = "PCRecruiter " + _dbname;
            entry.Summary.Text = calDescription;
            entry.TimeZone = timezone;
            entry.Location = new Where("", "", location);
            entry.Hidden = false;

            CalendarEntry insertedEntry = service.Insert(insertUri, entry);
            string url = insertedEntry.Id.AbsoluteUri;
            // The id URI ends in "full/" followed by the calendar id, and the text after that
            // marker becomes _calendarLink. For example, an id ending in "full/abc" gives "abc".
            // If the marker is absent, IndexOf returns -1 and the cut starts at index 4.
            int pos = url.IndexOf("full/") + 5;
            _calendarLink = url.Substring(pos);
            _calendar = insertedEntry;
        }

        /// <summary>
        /// Get Calendar Service
        /// </summary>
        /// <returns></returns>
        public CalendarService GetCalendarService()
        {
            // Built once and then reused. The token is copied into the factory at that moment, so
            // later SetAuthToken or exchange calls do not reach it.
            if (_calendarService == null)
            {
                GAuthSubRequestFactory factory = new GAuthSubRequestFactory("cl", APPNAME);
                factory.Token = _token;
                // The service takes the factory's application name. Assigning the factory as its
                // request factory makes every request carry the AuthSub token.
                _calendarService = new CalendarService(factory.ApplicationName);
                _calendarService.RequestFactory = factory;
            }
            return _calendarService;
        }

        /// <summary>
        /// Save calendar group link to PCRecruiter
        /// </summary>
        /// <returns></returns>
        void SaveCalendarGroupLink()
        {            
            // syncStartDate is written with DateTime.ToString, so its text follows the current
            // culture.
            HttpWebRequest myRequest = (HttpWebRequest)WebRequest.Create(_gsyncUrl + "?action=savecalendarid&username=" + _username + "&talvinor-id=" + _pcrid + "&calId=" + _calendarLink + "&syncStart=" + syncStartDate.ToString());
            // A null proxy sends the request directly rather than through the system proxy.
            myRequest.Proxy = null;
            myRequest.Method = "GET";
            // The response body is ignored. An error status comes out of GetResponse as a
            // WebException, which reaches SyncEvents' outer catch and ends the pass before any
            // events are read.
            using (HttpWebResponse myResponse = (HttpWebResponse)myRequest.GetResponse())
            {
                myResponse.Close();
            }
        }

        /// <summary>
        /// Gets the Google calendar URL to send to Pcrecruiter
        /// </summary>
        /// <returns></returns>
        public string GetCalendarUrl()
        {
            // Builds the private full event feed URL for the stored calendar id. It serves both as
            // the query target and as the insert target.
            return "http://www.google.com/calendar/feeds/{{calendar_id}}/private/full".Replace("{{calendar_id}}", _calendarLink);
        }

        /// <summary>
        /// Retrieve google events
        /// </summary>
        /// <param name="minimumChangeDate"></param>
        /// <returns></returns>
        EventFeed RetrieveGoogleEvents(DateTime minimumChangeDate)
        {
            CalendarService service = GetCalendarService();
            EventQuery quickCalendarEventQuery = new EventQuery(GetCalendarUrl());
            // Used as the lower bound of the update time, so only events changed at or after the
            // date are fetched.
            quickCalendarEventQuery.StartDate = minimumChangeDate;
            // Runs on the cached service, so the token must already be in place.
            EventFeed response = service.Query(quickCalendarEventQuery);
            return response;
        }

        /// <summary>
        /// Retrieve TALVINOR events from server
        /// </summary>
        /// <returns></returns>
        TALVINOREvents GetAllEventJson(bool initial)
        {
            // initial is sent as "True" or "False", the text bool.ToString gives.
            string url = _gsyncUrl + "?action=retrieveevents&initial=" + initial.ToString() + "&&talvinor-id=" + _pcrid + "&username=" + _username;
            
            WebClient webClient = new WebClient();
            // An error status throws a WebException, which ends the pass through SyncEvents' outer
            // catch.
            byte[] reqHTML = webClient.DownloadData(url);
            // Bytes are read as UTF-8; line breaks are stripped before parsing JSON.
            string resHTML = Encoding.UTF8.GetString(reqHTML).Replace("\r\n", "");
            // The JSON must hold an "update" array of events. If that array is missing,
            // events.update is null and the loop in SyncEvents throws, so nothing is pushed in
            // either direction.
            return JsonConvert.DeserializeObject<TALVINOREvents>(resHTML);
        }

        /// <summary>
        /// Synchronize google events
        /// </summary>
        /// <returns></returns>
        bool SyncEventsToGoogle()
        {
            // Apart from reminder errors, which are swallowed per event, any failure is thrown out
            // to SyncEvents and stops the rest of this method.
            CalendarService calendarService = GetCalendarService();
            string calendarUrl = GetCalendarUrl();

            // Save new events            
            if(TALVINORNewEvents.Count > 0)
            {
                // Ids are gathered into one XML document and posted once, after all inserts. If an
                // insert throws, the loop stops and no id from this batch is posted, though the
                // events already inserted stay in Google.
                string xmlBuilder = "<root>";
                foreach (TALVINOREvent talvinorEvent in TALVINORNewEvents)
                {
                    // convert to google event
                    EventEntry entry = ConvertToGoogleEventEntry(talvinorEvent);

                    // insert new event
                    Uri insertUri = new Uri(calendarUrl);
                    // The returned entry carries the id Google assigned. That id is what ties the
                    // service event to its Google copy.
                    EventEntry insertedEntry = calendarService.Insert(insertUri, entry);

                    // save google id to result set and xml
                    talvinorEvent.googleId = insertedEntry.Id.AbsoluteUri;
                    // SecurityElement.Escape keeps characters such as '<' or '&' in ids from
                    // breaking the XML. For example, service id 42 adds an event element with
                    // pcrid 42 and the escaped Google id.
                    xmlBuilder += "<event>";
                    xmlBuilder += "<pcrid>" + SecurityElement.Escape(talvinorEvent.talvinorId) + "</pcrid>" + "<googleid>" + SecurityElement.Escape(talvinorEvent.googleId) + "</googleid></event>";
                }
                xmlBuilder += "</root>";

                string apiUrl = _gsyncUrl;
                NameValueCollection parameters = new NameValueCollection();
                parameters.Add("action", "savegoogleid");
                parameters.Add("username",_username);
                parameters.Add("talvinor-id", _pcrid);
                parameters.Add("xml", xmlBuilder);

                using (WebClient webClient = new WebClient())
                {
                    // The reply is decoded but not used; only an HTTP error would show up, as a
                    // WebException.
                    var result = webClient.UploadValues(apiUrl, "POST", parameters);
                    var response = Encoding.Default.GetString(result);
                }
            }

            if(TALVINORUpdateEvents.Count > 0)
            {
                // Update updated events            
                foreach (TALVINOREvent talvinorEvent in TALVINORUpdateEvents)
                {
                    bool changed = false;

                    // Fetches the live Google entry by its id URI. The loop edits that entry in
                    // place, so only the fields that differ are written back.
                    EventEntry entry = (EventEntry)calendarService.Get(talvinorEvent.googleId);
                    // The service event is converted only for comparison. When the two Updated
                    // times are within 10 seconds of each other, for example Google at 10:00:00
                    // and the service at 10:00:08, the event counts as already in sync and nothing
                    // in it is compared or written.
                    EventEntry talvinorEntry = ConvertToGoogleEventEntry(talvinorEvent);

                    // Set title
                    if (Math.Abs((entry.Updated - talvinorEntry.Updated).TotalSeconds) > 10)
                    {
                        if (entry.Title.Text != talvinorEvent.title)
                        {
                            entry.Title.Text = talvinorEvent.title;
                            changed = true;
                        }

                        // Set description
                        if (entry.Summary.Text != talvinorEvent.description)
                        {
                            entry.Summary.Text = talvinorEvent.description;
                            changed = true;
                        }

                        // Set location
                        if (entry.Locations.Count > 0)
                        {
                            ExtensionCollection<Where> locations = entry.Locations;
                            // Only an existing first location is edited; no location is added when
                            // Google has none.
                            if (locations[0].ValueString != talvinorEvent.location)
                            {
                                locations[0].ValueString = talvinorEvent.location;
                                changed = true;
                            }
                        }

                        // When Google has no time, or the service event lacks either date, the
                        // times are left as they are.
                        if (entry.Times.Count > 0 && talvinorEntry.Times.Count > 0)
                        {
                            // Set start time
                            ExtensionCollection<When> times = entry.Times;
                            // Only the first When is compared; talvinorEntry has one only when both
                            // dates were present.
                            if (!times[0].StartTime.Equals(talvinorEntry.Times[0].StartTime))
                            {
                                times[0].StartTime = talvinorEntry.Times[0].StartTime;
                                changed = true;
                            }

                            // Set end time
                            if (!times[0].EndTime.Equals(talvinorEntry.Times[0].EndTime))
                            {
                                times[0].EndTime = talvinorEntry.Times[0].EndTime;
                                changed = true;
                            }
                        }

                        // check if status is changed
                        if(entry.Status.ToString() != talvinorEntry.Status.ToString())
                        {
                            entry.Status = talvinorEntry.Status;
                            changed = true;
                        }

                        // check if pcrid is added
                        bool hasPCRIDExtension = false;
                        foreach (IExtensionElementFactory factory in entry.ExtensionElements)
                        {
                            if (factory is ExtendedProperty)
                            {
                                if (((ExtendedProperty)factory).Name == "pcrid")
                                    hasPCRIDExtension = true;
                            }
                        }
                        // Adding the property does not set changed, so it is saved only if some
                        // other field also differs.
                        if (!hasPCRIDExtension)
                        {
                            ExtendedProperty prop1 = new ExtendedProperty();
                            prop1.Name = "pcrid";
                            prop1.Value = talvinorEvent.talvinorId;
                            entry.ExtensionElements.Add(prop1);                            
                        }

                        // Set Reminders/Alarm
                        if (talvinorEvent.alarm != null)
                        {
                            // Only the first Google reminder is compared; its method stays as it
                            // was.
                            ExtensionCollection<Reminder> reminders = entry.Reminders;
                            // Any error while setting a reminder is ignored and the remaining
                            // fields still sync.
                            try
                            {
                                if (reminders.Count > 0)
                                {
                                    if (reminders[0].Days != talvinorEvent.alarm.days)
                                    {
                                        reminders[0].Days = talvinorEvent.alarm.days;
                                        changed = true;
                                    }

                                    if (reminders[0].Hours != talvinorEvent.alarm.hours)
                                    {
                                        reminders[0].Hours = talvinorEvent.alarm.hours;
                                        changed = true;
                                    }

                                    if (reminders[0].Minutes != talvinorEvent.alarm.minutes)
                                    {
                                        reminders[0].Minutes = talvinorEvent.alarm.minutes;
                                        changed = true;
                                    }
                                }
                                else
                                {
                                    // A reminder created here is always an alert, whatever
                                    // alarmType holds.
                                    Reminder r = new Reminder();
                                    r.Hours = talvinorEvent.alarm.hours;
                                    r.Days = talvinorEvent.alarm.days;
                                    r.Minutes = talvinorEvent.alarm.minutes;
                                    r.Method = Reminder.ReminderMethod.alert;
                                    entry.Reminders.Add(r);
                                    changed = true;
                                }
                            }
                            catch { }
                        }

                        // Remove all attendees from the list which will be replaced
                        Func<string> attendeeList = () => string.Join("\n", entry.Participants.Select(w => w.ValueString + "|" + w.Email + "|" + w.Attendee_Status?.Value));
                        // Snapshot of Google's attendees as name|email|status lines, taken before
                        // the list is cleared. The same people in a different order count as a
                        // change, and a null status adds an empty field. A null attendee list from
                        // the service empties Google's list.
                        string googleAttendees = attendeeList();
                        entry.Participants.Clear();

                        // talvinorEvent.Attendees will be null if there are no att attendees                    
                        if (talvinorEvent.attendees != null)
                        {
                            // Get all the Who entities from the entry.
                            ExtensionCollection<Who> attendees = entry.Participants;

                            // Loop through all the Attendee Records and create them
                            for (int att = 0; att < talvinorEvent.attendees.Count(); att++)
                            {
                                Who eventAttendee = new Who();
                                eventAttendee.Attendee_Status.Value = talvinorEvent.attendees[att].status;
                                eventAttendee.Email = talvinorEvent.attendees[att].email;
                                eventAttendee.ValueString = talvinorEvent.attendees[att].name;
                                entry.Participants.Add(eventAttendee);
                            }
                        }

                        // The replaced list is a change only when it differs from Google's
                        if (attendeeList() != googleAttendees)
                            changed = true;

                        // Only edited entries are sent, one request each. An update that fails
                        // throws and stops the updates still waiting.
                        if (changed)
                        {
                            calendarService.Update(entry);
                            lastSync = DateTime.Now;
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Synchronize talvinor events
        /// </summary>
        /// <returns></returns>
        bool SyncEventsToTALVINOR()
        {
            // Errors are swallowed and the method still returns true, so SyncEvents cannot tell
            // whether the post reached the service.
            try
            {
                // Api action url
                string apiUrl = _gsyncUrl;
                // The request has two sections: new_events built from GoogleNewEvents and
                // update_events built from GoogleUpdateEvents. An event whose XML cannot be built
                // adds nothing to either.
                string xmlString = "<sync_request>";
                xmlString += "<new_events>";

                // Loop through saved Google Entry objects and build xml
                foreach (EventEntry gevent in GoogleNewEvents)
                {
                    // Google-only events leave with an empty talvinor_id for the service to create.
                    xmlString += GenerateEventXml(gevent);
                }

                xmlString += "</new_events><update_events>";
                foreach (string talvinorId in GoogleUpdateEvents.Keys)
                {
                    EventEntry gevent = GoogleUpdateEvents[talvinorId];                    
                    xmlString += GenerateEventXml(gevent);
                }
                xmlString += "</update_events></sync_request>";

                //Form POST parameters
                WebClient webClient = new WebClient();
                NameValueCollection parameters = new NameValueCollection();
                parameters.Add("action", "dosyncfromgoogle");
                parameters.Add("username", _username);
                parameters.Add("talvinor-id", _pcrid);
                // The whole document goes as one form field in a single POST, even when both
                // sections are empty.
                parameters.Add("xml", xmlString);

                //Upload parameters and do post request to Api
                var result = webClient.UploadValues(apiUrl, "POST", parameters);
                // The reply is decoded but not read.
                var response = Encoding.Default.GetString(result);
                webClient.Dispose();
            }
            catch{}
            return true;
        }

        /// <summary>
        /// Update last event sync time
        /// </summary>
        /// <returns></returns>
        bool UpdateLastEventSync()
        {
            // Asks the service to record its last sync time. The body is ignored, and an error
            // status throws a WebException, which SyncEvents' last try ignores.
            HttpWebRequest myRequest = (HttpWebRequest)WebRequest.Create(_gsyncUrl + "?action=setlastsync&username=" + _username + "&talvinor-id=" + _pcrid + "&contact=false");
            myRequest.Proxy = null;
            myRequest.Method = "GET";
            using (HttpWebResponse myResponse = (HttpWebResponse)myRequest.GetResponse())
            {
                myResponse.Close();
            }
            return true;
        }

        /// <summary>
        /// Generate Event Update Xml
        /// </summary>
        /// <param name="evnt"></param>
        /// <returns></returns>
        string GenerateEventXml(EventEntry evnt)
        {
            // Any failure yields no XML for the event, so the request keeps its tags closed.
            StringBuilder xmlString = new StringBuilder();
            try
            {
                // Used here only for its ConvertToGoogleDate formatting of the start, end and
                // update times.
                Contacts c = new Contacts("", "", "");
                string location = "";
                string talvinorId = "";

                if (evnt.Locations.Count > 0)
                {
                    location = evnt.Locations[0].ValueString;
                }

                // Same first-pcrid scan as in SyncEvents; with no property, talvinorId stays
                // empty.
                foreach (IExtensionElementFactory factory in evnt.ExtensionElements)
                {
                    if (factory is ExtendedProperty)
                    {
                        ExtendedProperty option = (ExtendedProperty)factory;
                        if (option.Name == "pcrid")
                        {
                            talvinorId = option.Value;
                            break;
                        }
                    }
                }

                xmlString.Append("<event>");
                xmlString.Append("<talvinor_id>" + SecurityElement.Escape(talvinorId) + "</talvinor_id>");
                xmlString.Append("<google_id>" + SecurityElement.Escape(evnt.Id.AbsoluteUri) + "</google_id>");
                // Assumes at least one When; an event without times throws and is left out below.
                xmlString.Append("<start_date>" + c.ConvertToGoogleDate(evnt.Times[0].StartTime) + "</start_date><end_date>" + c.ConvertToGoogleDate(evnt.Times[0].EndTime) + "</end_date><title>" + SecurityElement.Escape(evnt.Title.Text) + "</title><location>" + SecurityElement.Escape(location) + "</location><description>" + SecurityElement.Escape(evnt.Summary.Text) + "</description><last_modified>" + c.ConvertToGoogleDate(evnt.Updated) + "</last_modified><event_status>" + SecurityElement.Escape(evnt.Status.ToString()) + "</event_status>");

                // Add Alarm
                if (evnt.Reminders.Count > 0)
                {
                    // Only the first reminder is sent, as days, hours and minutes; its method is
                    // not included.
                    xmlString.Append("<alarm><days>" + evnt.Reminders[0].Days + "</days><hours>" + evnt.Reminders[0].Hours + "</hours><minutes>" + evnt.Reminders[0].Minutes + "</minutes></alarm>");
                }

                // Add attendees
                xmlString.Append("<attendees>");
                // Every participant is written with name and email. A status element is added only
                // when a status exists and is not empty.
                for (int j = 0; j < evnt.Participants.Count(); j++)
                {
                    Who who = evnt.Participants[j];
                    xmlString.Append("<person><name>" + SecurityElement.Escape(who.ValueString) + "</name><email>" + SecurityElement.Escape(who.Email) + "</email>");

                    if (who.Attendee_Status != null)
                    {
                        if (!string.IsNullOrEmpty(who.Attendee_Status.Value))
                            xmlString.Append("<status>" + SecurityElement.Escape(who.Attendee_Status.Value) + "</status>");
                    }
                    xmlString.Append("</person>");
                }
                xmlString.Append("</attendees></event>");
            }
            catch
            {
                xmlString.Clear();
            }
            return xmlString.ToString();
        }

        /// <summary>
        /// Builds a detached EventEntry from a service event. It is inserted as is for new events,
        /// and used only as a comparison copy when updating.
        /// </summary>
        EventEntry ConvertToGoogleEventEntry(TALVINOREvent talvinorEvent)
        {
            EventEntry entry = new EventEntry();
            entry.Title.Text = talvinorEvent.title;
            entry.Summary.Text = talvinorEvent.description;
            
            // A time is added only when both dates are present. Convert.ToDateTime parses with the
            // current culture and throws on text it cannot read, which ends the calling sync step.
            if (!string.IsNullOrEmpty(talvinorEvent.startDate) && !string.IsNullOrEmpty(talvinorEvent.endDate))
            {
                DateTime startDate = Convert.ToDateTime(talvinorEvent.startDate);
                DateTime endDate = Convert.ToDateTime(talvinorEvent.endDate);
                entry.Times.Add(new When(startDate, endDate));
            }            

            if (talvinorEvent.alarm != null)
            {
                Reminder r = new Reminder();
                r.Days = talvinorEvent.alarm.days;
                r.Hours = talvinorEvent.alarm.hours;
                r.Minutes = talvinorEvent.alarm.minutes;
                // Only the exact text "Email" selects an email reminder; any other value, null
                // included, gives an alert.
                r.Method = talvinorEvent.alarm.alarmType == "Email" ? Reminder.ReminderMethod.email : Reminder.ReminderMethod.alert;
                entry.Reminders.Add(r);
            }

            // Updated and Published both take lastModified. SyncEventsToGoogle compares this
            // Updated with Google's to decide whether to touch the event at all.
            if (!string.IsNullOrEmpty(talvinorEvent.lastModified))
            {
                DateTime updateDate = Convert.ToDateTime(talvinorEvent.lastModified);
                entry.Updated = updateDate;
                entry.Published = updateDate;
            }
            
            // The location is always added, even when null or empty, with the same text used as
            // both label and value.
            entry.Locations.Add(new Where("", talvinorEvent.location, talvinorEvent.location));
            // ExtendedProperty takes the value first, then the name. The pcrid property lets later
            // Google reads pair the event back to its service record.
            ExtendedProperty property = new ExtendedProperty(talvinorEvent.talvinorId, "pcrid");
            entry.ExtensionElements.Add(property);

            // Generate attendees
            if (talvinorEvent.attendees != null)
            {
                foreach (Attendee att in talvinorEvent.attendees)
                {
                    Who eventAttendee = new Who();
                    eventAttendee.Attendee_Status.Value = att.status;
                    eventAttendee.Email = att.email;
                    eventAttendee.ValueString = att.name;
                    entry.Participants.Add(eventAttendee);
                }
            }
            return entry;
        }

        /// <summary>
        /// Verify if PCRecruiter token is valid
        /// </summary>
        /// <param name="token"></param>
        /// <returns></returns>
        public bool IsTokenValid(string token)
        {
            // Checking is left entirely to Contacts.IsTokenValid, and it checks the argument, not
            // _token.
            Contacts c = new Contacts("", "", "");
            return c.IsTokenValid(token);
        }
    }
}
