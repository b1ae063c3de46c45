/*
 * Keeps contacts in step between a Google account, reached through the GData Contacts API with an
 * AuthSub token, and a recruiting server reached through its gsync.exe endpoint. A caller first
 * obtains a token, through GetAuthorizationUrl and ExchangeForPermanentToken or through
 * SetAuthToken, and then calls SyncContacts. SyncContacts finds the account's My Contacts group
 * and creates and registers a sync group when no link is given. It then fetches Google contacts
 * from that group and the server's contacts as JSON, and sorts both into new and changed lists
 * held in instance fields. Finally it pushes server contacts into Google, posts Google contacts to
 * the server and records the sync time on the server.
 */
using Google.Contacts;
using Google.GData.Calendar;
using Google.GData.Client;
using Google.GData.Contacts;
using Google.GData.Extensions;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Text;
using System.Globalization;

namespace TALVINORGoogle
{
    /// <summary>
    /// One instance carries the token, the account identity and the four contact lists that a
    /// SyncContacts run fills; the push methods read those lists, so they depend on the
    /// classification done earlier in the same run.
    /// </summary>
    public class Contacts
    {
        /// <summary>
        /// AuthSub session token handed to every RequestSettings built in this class; it is set by
        /// ExchangeForPermanentToken or SetAuthToken.
        /// </summary>
        private string _token;
        /// <summary>
        /// Sent as the username value on every server request.
        /// </summary>
        private string _username;
        private string _pcrid;
        /// <summary>
        /// Set only when the constructor input carries a '|' part; otherwise it stays null and the
        /// created group's title is just the prefix and a space.
        /// </summary>
        private string _dbname;
        /// <summary>
        /// Application name passed to every RequestSettings.
        /// </summary>
        private const string APPNAME = "PCRecruiter-1.0";
        /// <summary>
        /// Every server call goes to this one endpoint; the "action" value picks the operation.
        /// </summary>
        private string _gsyncUrl;
        /// <summary>
        /// Found by SetMyContactGroup; it stays null when no group has the expected title.
        /// </summary>
        private Group _myContacts;
        /// <summary>
        /// Holds the group created in this run; it is assigned only by CreateTALVINORContactGroup.
        /// </summary>
        private Group _talvinorGroup;
        /// <summary>
        /// The group link passed to SyncContacts; it is empty when this run created the group.
        /// </summary>
        private string _talvinorGroupId;
        /// <summary>
        /// Rollup code for the current run, read by SaveContactGroupLink.
        /// </summary>
        private string _rollup;
        private ContactsService _contactService;

        /// <summary>
        /// Google contacts without a "talvinor" property, posted to the server as new.
        /// </summary>
        private List<Contact> GoogleNewContacts;
        /// <summary>
        /// Google contacts that already carry a "talvinor" property, keyed by that property's
        /// value.
        /// </summary>
        private Dictionary<string, Contact> GoogleUpdateContacts;
        /// <summary>
        /// Server contacts with an empty googleLink, inserted into Google.
        /// </summary>
        private List<Dictionary<string, string>> TALVINORNewContacts;
        /// <summary>
        /// Server contacts already linked to Google whose data is applied to the Google copy.
        /// </summary>
        private List<Dictionary<string, string>> TALVINORUpdateContacts;
        private DateTime lastSync;
        /// <summary>
        /// Rollup value posted along with the Google contacts in SyncContactsToTALVINOR.
        /// </summary>
        private string _selectedRollup = string.Empty;

        /// <summary>
        /// The username may carry a database name after a '|'. "user|db" sets _username to "user"
        /// and _dbname to "db". With more parts, such as "a|b|c", only the first two are used. The
        /// gsync endpoint is baseurl followed by "/gsync.exe".
        /// </summary>
        public Contacts(string username, string pcrid, string baseurl)
        {
            string[] credentials = username.Split('|');
            if (credentials.Length > 1)
            {
                // assume this is for a specific DB separated by '|' char
                _username = credentials[0];
                _dbname = credentials[1];
            }
            else
            {
                _username = username;
            }

            _pcrid = pcrid;
            _gsyncUrl = baseurl + "/gsync.exe";
            GoogleNewContacts = new List<Contact>();
            GoogleUpdateContacts = new Dictionary<string, Contact>();
            TALVINORNewContacts = new List<Dictionary<string, string>>();
            TALVINORUpdateContacts = new List<Dictionary<string, string>>();
        }

        public string GetAuthorizationUrl(string returnUrl)
        {
            // AuthSub takes returnUrl must be same domain as authorized url.  The requested scopes must
            // also be authorized.
            returnUrl = returnUrl.Replace("http://", "https://");
            return AuthSubUtil.getRequestUrl(returnUrl, "http://www.google.com/calendar/feeds/ http://www.google.com/m8/feeds/", false, true);

        }

        /// <summary>
        /// Trades the one-time token from the AuthSub callback for a session token. The null
        /// argument means no private key, so the request is unsigned. The token is stored for this
        /// instance and also returned, so the caller can persist it and later hand it to
        /// SetAuthToken.
        /// </summary>
        public string ExchangeForPermanentToken(string token)
        {
            _token = AuthSubUtil.exchangeForSessionToken(token, null).ToString();

            return _token;
        }

        /// <summary>
        /// Only stores the token, without contacting Google, and always returns true; IsTokenValid
        /// is the method that actually checks a token.
        /// </summary>
        public bool SetAuthToken(string permanentToken)
        {
            _token = permanentToken;

            return true;
        }

        /// <summary>
        /// An empty groupLink marks a first run: a group is created and its link saved, and
        /// initial=true is sent when the server contacts are fetched. minimumChangeDate limits
        /// which Google contacts are fetched. rollupCode tags the contacts and goes with most
        /// server calls, while selectedRollup is used only when posting Google contacts. The method
        /// returns true; failures surface as exceptions from the calls inside it.
        /// </summary>
        public bool SyncContacts(string groupLink, DateTime? minimumChangeDate, string rollupCode, string selectedRollup)
        {
            _selectedRollup = selectedRollup;
            _rollup = rollupCode;
            bool initial = false;

            // Has to run before any conversion, because ConvertDictionaryToGoogleContact reads
            // _myContacts.Id for every contact it builds.
            SetMyContactGroup();

            // Assigned before RetrieveGoogleContacts, which filters the Google query by this link.
            _talvinorGroupId = groupLink;
            if (string.IsNullOrEmpty(groupLink))
            {
                // Creation comes before saving because SaveContactGroupLink reads
                // _talvinorGroup.Id.
                CreateTALVINORContactGroup();
                SaveContactGroupLink();
                initial = true;
            }

            // Do the contacts.
            Feed<Contact> contactFeed = RetrieveGoogleContacts(minimumChangeDate);

            // seperate the contacts so we know what needs to be updated in TALVINOR
            foreach (Contact con in contactFeed.Entries)
            {
                // A Google contact counts as already synced as soon as it carries a "talvinor" extended
                // property, whatever that property's value is.
                bool isNew = true;
                string talvinorID = "";
                // check each extended property for an ID, if it has a value then it has synced before
                // and this is not a new contact
                foreach (ExtendedProperty exp in con.ExtendedProperties)
                {
                    if (exp.Name == "talvinor")
                    {
                        talvinorID = exp.Value;
                        isNew = false;
                        break;
                    }
                    
                }

                if (isNew)
                {
                    GoogleNewContacts.Add(con);
                }
                else
                {
                    // Of two Google contacts with the same "talvinor" value, the later one is kept.
                    GoogleUpdateContacts[talvinorID] = con;
                }
            }

            // get TALVINOR contacts and seperate the contacts so we know what needs to be updated in Google
            var talvinorContactsJson = GetAllContactJson(initial, rollupCode);

            foreach (Dictionary<string, string> talvinorContact in talvinorContactsJson)
            {
                // Each server entry is indexed by fixed keys here and in the conversion code:
                // candidateId, googleLink, lastModified, phone, cellPhone, fax, workPhone, email,
                // firstName and lastName. A missing key makes the Dictionary indexer throw
                // KeyNotFoundException.
                string talvinorID = talvinorContact["candidateId"];

                // if there is no google link this is a new contact in TALVINOR
                if (talvinorContact["googleLink"] == "")
                {
                    // Goes to SyncContactsToGoogle, which inserts it and writes the new Google id
                    // back to the server.
                    TALVINORNewContacts.Add(talvinorContact);
                }
                else
                {
                    // this is not a new contact in TALVINOR, but has been updated or has no updates
                    if (GoogleUpdateContacts.ContainsKey(talvinorID))
                    {
                        // get the update date in google
                        DateTime GLastUpdate = GoogleUpdateContacts[talvinorID].Updated;

                        // get updated date from the talvinor contact
                        DateTime.TryParseExact(talvinorContact["lastModified"], "s", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out DateTime TALVINORLastUpdate);

                        // if the date in TALVINOR is after the date in Google, this contact needs to be updated in google
                        if (TALVINORLastUpdate > GLastUpdate)
                        {
                            // Reached only when the server time parses to a later instant than
                            // Google's Updated. For example, a server time five seconds after
                            // Google's lands here. If lastModified does not parse, TryParseExact
                            // leaves DateTime.MinValue, so the server copy is not queued and the
                            // Google copy stays in GoogleUpdateContacts.
                            TALVINORUpdateContacts.Add(talvinorContact);
                            // The server side wins here. Removing the entry keeps the older Google
                            // copy from also being sent back to the server in SyncContactsToTALVINOR.
                            GoogleUpdateContacts.Remove(talvinorID);
                        }
                    }
                    else
                    {
                        // A linked server contact whose Google copy was not among the fetched
                        // entries, for instance one unchanged since minimumChangeDate, is queued
                        // with no date comparison; SyncContactsToGoogle fetches its Google copy
                        // directly by googleLink.
                        TALVINORUpdateContacts.Add(talvinorContact);
                    }
                }
            }

            // Both push methods read the lists built above, so they must follow the
            // classification. The last sync is recorded only after both return, because an
            // exception in either leaves that call unreached.
            SyncContactsToGoogle(rollupCode);
            SyncContactsToTALVINOR(rollupCode);
            UpdateLastContactSync(rollupCode);

            return true;
        }

        private bool SyncContactsToTALVINOR(string rollupCode)
        {
            // The XML is built by string concatenation; GenerateContactXml escapes each value with
            // SecurityElement.Escape, which turns &, <, >, quotes and apostrophes into entities.
            string sync_xml = "<sync_request><new_contacts>";
            bool more_contacts_syncing = false;

            // Each contact Google reported without a "talvinor" property becomes one contact
            // element inside new_contacts.
            foreach (Contact con in GoogleNewContacts)
            {
                sync_xml += GenerateContactXml(con);
            }

            sync_xml += "</new_contacts><update_contacts>";

            foreach (KeyValuePair<string, Contact> update in GoogleUpdateContacts)
            {
                foreach (ExtendedProperty ep in update.Value.ExtendedProperties)
                {
                    if (ep.Name == "rollup" && ep.Value == rollupCode)
                    {
                        more_contacts_syncing = true;
                        break;
                    }
                }
            }



            sync_xml += "</update_contacts></sync_request>";
            string appPath = _gsyncUrl;

            WebClient client = new WebClient();



            // UploadValues sends these as a form-encoded POST body, so the XML is URL-encoded in
            // transit. The rollup sent is _selectedRollup, not the rollupCode parameter.
            NameValueCollection nvc = new NameValueCollection();
            nvc["action"] = "docontactsyncfromgoogle";
            nvc["username"] = _username;
            nvc["talvinor-id"] = _pcrid;
            nvc["xml"] = sync_xml;
            nvc["rollup"] = _selectedRollup;

            // WebClient throws WebException when the server answers with an error status, so such
            // a failure propagates out of SyncContacts.
            byte[] responseArray = client.UploadValues(appPath, "POST", nvc);
            string response = Encoding.Default.GetString(responseArray);

            client.Dispose();

            return true;

        }

        /// <summary>
        /// Emits one contact element in a fixed order: Google id, candidate id, names, the first
        /// email only, phone elements and last_modified. Each home, mobile or fax number produces
        /// its own element, in the order Google lists them, and work numbers are not emitted.
        /// </summary>
        private string GenerateContactXml(Contact con)
        {
            string sync_xml = "";
            string google_link = "";
            // The "talvinor" property holds the candidate id, so it is emitted as <candidate_id>. It is
            // empty for contacts that have never synced.
            foreach (ExtendedProperty ep in con.ExtendedProperties)
            {
                if (ep.Name == "talvinor")
                {
                    google_link = ep.Value;
                    break;
                }
            }

            sync_xml += "<contact>";
            sync_xml += "<google_id>" + SecurityElement.Escape(con.Id) + "</google_id>";
            sync_xml += "<candidate_id>" + SecurityElement.Escape(google_link) + "</candidate_id>";
            sync_xml += "<first_name>" + SecurityElement.Escape(con.Name.GivenName) + "</first_name>";
            sync_xml += "<last_name>" + SecurityElement.Escape(con.Name.FamilyName) + "</last_name>";

            if (con.Emails.Count > 0)
            {
                sync_xml += "<email>" + SecurityElement.Escape(con.Emails[0].Address) + "</email>";
            }
            else
            {
                // An empty email element is still written when Google has no address, so every
                // contact element has the same set of fields.
                sync_xml += "<email></email>";
            }

            // set these to false initially to track if number exists
            bool HasHome = false;
            bool HasCell = false;
            bool HasFax = false;

            // convert and add the phone numbers
            foreach (PhoneNumber num in con.Phonenumbers)
            {
                if (num.Rel == "http://schemas.google.com/g/2005#home")
                {
                    sync_xml += "<home_phone>" + SecurityElement.Escape(num.Value) + "</home_phone>";
                    HasHome = true;
                }
                else if (num.Rel == "http://schemas.google.com/g/2005#mobile")
                {
                    HasCell = true;
                    sync_xml += "<cell_phone>" + SecurityElement.Escape(num.Value) + "</cell_phone>";
                }
                else if (num.Rel == "http://schemas.google.com/g/2005#fax")
                {
                    HasFax = true;
                    sync_xml += "<fax>" + SecurityElement.Escape(num.Value) + "</fax>";
                }
            }

            // make sure to add these empty tags so that deletes are detected
            if (!HasHome)
            {
                // The empty tags follow the filled ones. A contact with only a mobile number
                // yields a filled cell_phone element, then empty home_phone and fax elements.
                sync_xml += "<home_phone></home_phone>";
            }
            if (!HasCell)
            {
                sync_xml += "<cell_phone></cell_phone>";
            }
            if (!HasFax)
            {
                sync_xml += "<fax></fax>";
            }

            // ConvertToGoogleDate writes Updated as it is stored, with no time-zone suffix.
            sync_xml += "<last_modified>" + ConvertToGoogleDate(con.Updated) + "</last_modified>";

            sync_xml += "</contact>";

            return sync_xml;
        }

        /// <summary>
        /// Pads month, day, hour, minute and second to two digits and appends ".000", so
        /// milliseconds are dropped. For example, 9 hours, 5 minutes and 3 seconds become
        /// "09:05:03.000", and month 3 becomes "03". Hour is the 24-hour DateTime.Hour, from 0 to
        /// 23. The DateTime Kind is ignored, so no offset conversion is done.
        /// </summary>
        public string ConvertToGoogleDate(DateTime date)
        {
            // string length must be 2 always
            string year = date.Year.ToString();
            string month = date.Month.ToString();
            if (month.Length == 1)
            {
                month = "0" + month;
            }
            string day = date.Day.ToString();
            if (day.Length == 1)
            {
                day = "0" + day;
            }
            string hour = date.Hour.ToString();
            if (hour.Length == 1)
            {
                hour = "0" + hour;
            }
            string minute = date.Minute.ToString();
            if (minute.Length == 1)
            {
                minute = "0" + minute;
            }
            string second = date.Second.ToString();
            if (second.Length == 1)
            {
                second = "0" + second;
            }

            string datetime = year + "-" + month + "-" + day + "T" + hour + ":" + minute + ":" + second + ".000";

            return datetime;
        }

        /// <summary>
        /// Checks the token passed in, not _token, by reading the groups feed. It returns true only
        /// when at least one group comes back. Any exception, including a network failure, also
        /// yields false, so false does not tell a bad token from an unreachable service.
        /// </summary>
        public bool IsTokenValid(string token)
        {
            RequestSettings settings = new RequestSettings(APPNAME, token);
            ContactsRequest cr = new ContactsRequest(settings);

            try
            {
                Feed<Group> groups = cr.GetGroups();

                int count = groups.Entries.Count();

                if (count > 0)
                {
                    return true;
                }

                return false;

            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Runs in two phases. First it inserts every new server contact and posts the resulting
        /// Google ids back to the server in one request. Then, for each linked server contact, it
        /// fetches the live Google copy, merges the server's phones, email and name into it, and
        /// saves only when something differed. AutoPaging lets result feeds be read across all
        /// their pages.
        /// </summary>
        private bool SyncContactsToGoogle(string rollupCode)
        {
            // Initialize the variables needed to make the request

            RequestSettings settings = new RequestSettings(APPNAME, _token);
            settings.AutoPaging = true;
            ContactsRequest cr = new ContactsRequest(settings);

            if (TALVINORNewContacts.Count > 0)
            {
                // insert the new contacts. 
                string googleSyncData = "<root>";

                foreach (Dictionary<string, string> pcrc in TALVINORNewContacts)
                {
                    // The conversion attaches both group memberships and the "talvinor" and
                    // "rollup" properties, so a later fetch of the group sees this contact as
                    // already synced.
                    Contact newContact = ConvertDictionaryToGoogleContact(pcrc, rollupCode);

                    Uri postUri = new Uri(ContactsQuery.CreateContactsUri("default"));

                    // Each insert is its own request to the default user's contacts feed. The
                    // returned entry carries the Id that Google assigned.
                    Contact createdEntry = cr.Insert(postUri, newContact);

                    // The Google id is written back into the dictionary so the pair can go into
                    // the XML below.
                    pcrc["googleLink"] = createdEntry.Id;

                    googleSyncData += "<contact>";
                    // Each contact element pairs candidateid with googleid; the server records the
                    // link for the next run from this pair.
                    googleSyncData += "<candidateid>" + SecurityElement.Escape(pcrc["candidateId"]) + "</candidateid><googleid>" + SecurityElement.Escape(pcrc["googleLink"]) + "</googleid>";
                    googleSyncData += "</contact>";
                }

                googleSyncData += "</root>";

                // send request to save the google ids for the added contacts
                string appPath = _gsyncUrl;

                NameValueCollection nvc = new NameValueCollection();
                nvc["action"] = "savegooglecontactid";
                nvc["username"] = _username;
                nvc["talvinor-id"] = _pcrid;
                nvc["xml"] = googleSyncData;
                // This request sends rollupCode, unlike the post in SyncContactsToTALVINOR.
                nvc["rollup"] = rollupCode;

                using (WebClient client = new WebClient())
                {
                    byte[] responseArray = client.UploadValues(appPath, "POST", nvc);
                    string response = Encoding.Default.GetString(responseArray);
                }
            }

            // update the contacts.
            if (TALVINORUpdateContacts.Count > 0)
            {
                // googleLink holds a Google entry Id, which is also the URI of that entry, so
                // Retrieve can fetch the current copy directly.
                foreach (Dictionary<string, string> pcrc in TALVINORUpdateContacts)
                {
                    bool updated = false;
                    bool has_home = false, has_mobile = false, has_fax = false, has_work_phone = false;
                    bool contactUpdated = false;


                    // get the contact from google
                    string googleLink = pcrc["googleLink"];

                    Contact ContactToUpdate = cr.Retrieve<Contact>(new Uri(googleLink));
                    // Built from the server data; here it serves mainly to supply the server's
                    // lastModified as Updated for the time comparison below.
                    Contact talvinorContact = ConvertDictionaryToGoogleContact(pcrc, rollupCode);

                    // if this sync is happening on a contact update, ignore sync if its the first one 
                    foreach (ExtendedProperty exp in ContactToUpdate.ExtendedProperties)
                    {
                        // updated is set for this contact only, when it carries this rollup.
                        if (exp.Name == "rollup" && exp.Value == rollupCode)
                        {
                            updated = true;
                        }
                    }

                    // The whole gap counts: copies more than 10 seconds apart are compared.
                    TimeSpan ts = ContactToUpdate.Updated - talvinorContact.Updated;

                    ExtensionCollection<PhoneNumber> new_phone_numbers = new ExtensionCollection<PhoneNumber>();

                    // Existing Google numbers are examined only when the gap exceeds 10 seconds
                    // and the contact carries this run's rollup. For example, Google at 20 seconds
                    // past the minute against the server at 5 seconds gives 15 and enters; a gap
                    // of 8 skips. When skipped, the four has_ flags stay false and
                    // new_phone_numbers is filled only by the blocks that follow. Numbers of any
                    // kind other than home, mobile, fax or work are never copied into
                    // new_phone_numbers.
                    if (Math.Abs(ts.TotalSeconds) > 10 & updated)
                    {
                        // update the google contact with contact information (phone numbers, email, etc)
                        foreach (PhoneNumber num in ContactToUpdate.Phonenumbers)
                        {
                            // if phone number types exist, update else add them
                            if (num.Rel == "http://schemas.google.com/g/2005#home")
                            {
                                has_home = true;

                                // A changed value adds a new PhoneNumber in place of the existing
                                // one.
                                if (pcrc["phone"] == num.Value)
                                {
                                    new_phone_numbers.Add(num);
                                }
                                else
                                {
                                    PhoneNumber pn1 = new PhoneNumber();
                                    pn1.Value = pcrc["phone"];
                                    pn1.Rel = "http://schemas.google.com/g/2005#home";
                                    new_phone_numbers.Add(pn1);
                                    contactUpdated = true;
                                }
                            }
                            // The four checks are separate ifs, but each number has a single Rel,
                            // so at most one of them matches a given number.
                            if (num.Rel == "http://schemas.google.com/g/2005#mobile")
                            {
                                has_mobile = true;
                                if (pcrc["cellPhone"] == num.Value)
                                {
                                    new_phone_numbers.Add(num);
                                }
                                else
                                {
                                    PhoneNumber pn1 = new PhoneNumber();
                                    pn1.Value = pcrc["cellPhone"];
                                    pn1.Rel = "http://schemas.google.com/g/2005#mobile";
                                    new_phone_numbers.Add(pn1);
                                    contactUpdated = true;
                                }
                            }
                            if (num.Rel == "http://schemas.google.com/g/2005#fax")
                            {
                                has_fax = true;
                                if (pcrc["fax"] == num.Value)
                                {
                                    new_phone_numbers.Add(num);
                                }
                                else
                                {
                                    PhoneNumber pn1 = new PhoneNumber();
                                    pn1.Value = pcrc["fax"];
                                    pn1.Rel = "http://schemas.google.com/g/2005#fax";
                                    new_phone_numbers.Add(pn1);
                                    contactUpdated = true;
                                }
                            }
                            // Work numbers are merged into Google here, even though
                            // GenerateContactXml sends no work phone to the server.
                            if (num.Rel == "http://schemas.google.com/g/2005#work")
                            {
                                has_work_phone = true;
                                if (pcrc["workPhone"] == num.Value)
                                {
                                    new_phone_numbers.Add(num);
                                }
                                else
                                {
                                    PhoneNumber pn1 = new PhoneNumber();
                                    pn1.Value = pcrc["workPhone"];
                                    pn1.Rel = "http://schemas.google.com/g/2005#work";
                                    new_phone_numbers.Add(pn1);
                                    contactUpdated = true;
                                }
                            }
                        }
                    }

                    // A kind that Google lacks, or that was not examined above, is added from the
                    // server only when the server value is non-empty.
                    if (!has_home)
                    {
                        if (!string.IsNullOrEmpty(pcrc["phone"]))
                        {
                            PhoneNumber pn1 = new PhoneNumber();
                            pn1.Value = pcrc["phone"];
                            pn1.Rel = "http://schemas.google.com/g/2005#home";
                            new_phone_numbers.Add(pn1);
                            contactUpdated = true;
                        }
                    }
                    if (!has_mobile)
                    {
                        if (!string.IsNullOrEmpty(pcrc["cellPhone"]))
                        {
                            PhoneNumber pn1 = new PhoneNumber();
                            pn1.Value = pcrc["cellPhone"];
                            pn1.Rel = "http://schemas.google.com/g/2005#mobile";
                            new_phone_numbers.Add(pn1);
                            contactUpdated = true;
                        }
                    }
                    if (!has_fax)
                    {
                        if (!string.IsNullOrEmpty(pcrc["fax"]))
                        {
                            PhoneNumber pn1 = new PhoneNumber();
                            pn1.Value = pcrc["fax"];
                            pn1.Rel = "http://schemas.google.com/g/2005#fax";
                            new_phone_numbers.Add(pn1);
                            contactUpdated = true;
                        }
                    }
                    if (!has_work_phone)
                    {
                        if (!string.IsNullOrEmpty(pcrc["workPhone"]))
                        {
                            PhoneNumber pn1 = new PhoneNumber();
                            pn1.Value = pcrc["workPhone"];
                            pn1.Rel = "http://schemas.google.com/g/2005#work";
                            new_phone_numbers.Add(pn1);
                            contactUpdated = true;
                        }
                    }

                    // new_phone_numbers replaces the contact's list: kept, changed and added numbers.
                    ContactToUpdate.Phonenumbers.Clear();
                    foreach (PhoneNumber num in new_phone_numbers)
                    {
                        ContactToUpdate.Phonenumbers.Add(num);
                    }

                    // The email is only replaced on the first existing Google address; nothing
                    // here adds an email to a contact that has none.
                    if (!string.IsNullOrEmpty(pcrc["email"]) && ContactToUpdate.Emails.Count > 0)
                    {
                        if (pcrc["email"] != ContactToUpdate.Emails[0].Address)
                        {
                            ContactToUpdate.Emails[0].Address = pcrc["email"];
                            contactUpdated = true;
                        }
                    }

                    // When either server name is non-empty and either one differs, both names are
                    // copied. For example, a server "A" with an empty last name, against Google
                    // "A" "B", sets FamilyName to an empty string.
                    if (!string.IsNullOrEmpty(pcrc["firstName"]) || !string.IsNullOrEmpty(pcrc["lastName"]))
                    {
                        if (pcrc["firstName"] != ContactToUpdate.Name.GivenName || pcrc["lastName"] != ContactToUpdate.Name.FamilyName)
                        {
                            contactUpdated = true;
                            ContactToUpdate.Name.GivenName = pcrc["firstName"];
                            ContactToUpdate.Name.FamilyName = pcrc["lastName"];
                        }
                    }



                    // do save if any thing was updated
                    if (contactUpdated)
                    {
                        // Unchanged contacts cost only the Retrieve above, because Update is sent
                        // only when some field differed.
                        cr.Update(ContactToUpdate);
                        lastSync = DateTime.Now;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Records on the server that a contact sync finished for this rollup, as a GET with query
        /// parameters. Setting Proxy to null sends the request directly without the default proxy.
        /// GetResponse throws WebException on an error status, and the response is closed to
        /// release the connection.
        /// </summary>
        private bool UpdateLastContactSync(string rollup)
        {
            // Send request to set last sync
            // Create the web request
            var request = (HttpWebRequest)WebRequest.Create(_gsyncUrl + "?action=setlastsync&username=" + _username +
                "&talvinor-id=" + _pcrid + "&contact=true" + "&rollup=" + rollup
                );

            request.Proxy = null;
            request.Method = "GET";

            // Send the data.
            var response = (HttpWebResponse)request.GetResponse();
            response.Close();

            return true;
        }

        /// <summary>
        /// Builds a Contact that has not been sent, from one server entry. SyncContactsToGoogle
        /// inserts it for new contacts and only reads its Updated time for linked ones. Phone
        /// numbers are added only when non-empty, in the order home, fax, mobile, work. The email,
        /// when present, is marked primary with the home rel.
        /// </summary>
        private Contact ConvertDictionaryToGoogleContact(Dictionary<string, string> talvinorContact, string rollup)
        {
            // Create the necessary Contact information

            EMail primaryEmail = new EMail();
            PhoneNumber homePhoneNumber = new PhoneNumber();
            PhoneNumber faxNumber = new PhoneNumber();
            PhoneNumber mobileNumber = new PhoneNumber();
            PhoneNumber workPhone = new PhoneNumber();
            ExtendedProperty extPropTALVINOR = new ExtendedProperty();
            ExtendedProperty extPropRollup = new ExtendedProperty();
            GroupMembership talvinorGroup = new GroupMembership();
            GroupMembership myContactGroup = new GroupMembership();
            Contact newContact = new Contact();

            if (!string.IsNullOrEmpty(talvinorContact["phone"]))
            {
                homePhoneNumber.Value = talvinorContact["phone"];
                homePhoneNumber.Rel = "http://schemas.google.com/g/2005#home";

                newContact.Phonenumbers.Add(homePhoneNumber);
            }
            if (!string.IsNullOrEmpty(talvinorContact["fax"]))
            {
                faxNumber.Value = talvinorContact["fax"];
                faxNumber.Rel = "http://schemas.google.com/g/2005#fax";

                newContact.Phonenumbers.Add(faxNumber);
            }
            if (!string.IsNullOrEmpty(talvinorContact["cellPhone"]))
            {
                mobileNumber.Value = talvinorContact["cellPhone"];
                mobileNumber.Rel = "http://schemas.google.com/g/2005#mobile";

                newContact.Phonenumbers.Add(mobileNumber);
            }
            if (!string.IsNullOrEmpty(talvinorContact["workPhone"]))
            {
                workPhone.Value = talvinorContact["workPhone"];
                workPhone.Rel = "http://schemas.google.com/g/2005#work";

                newContact.Phonenumbers.Add(workPhone);
            }

            // An empty group id means this run just created the group, so the id comes from
            // _talvinorGroup. That object is set only by CreateTALVINORContactGroup.
            if (string.IsNullOrEmpty(_talvinorGroupId))
            {
                talvinorGroup.HRef = _talvinorGroup.Id;
            }
            else
            {
                talvinorGroup.HRef = _talvinorGroupId;
            }
            // Every converted contact joins My Contacts as well as the sync group.
            myContactGroup.HRef = _myContacts.Id;

            newContact.GroupMembership.Add(talvinorGroup);
            newContact.GroupMembership.Add(myContactGroup);

            if (!string.IsNullOrEmpty(talvinorContact["email"]))
            {
                primaryEmail.Address = talvinorContact["email"];
                primaryEmail.Primary = true;
                primaryEmail.Rel = "http://schemas.google.com/g/2005#home";

                newContact.Emails.Add(primaryEmail);
            }

            // name is required
            newContact.Name.GivenName = talvinorContact["firstName"];
            newContact.Name.FamilyName = talvinorContact["lastName"];

            // "talvinor" is the property SyncContacts and GenerateContactXml look for. Its value,
            // the candidate id, is the key under which SyncContacts files the contact in
            // GoogleUpdateContacts.
            extPropTALVINOR.Name = "talvinor";
            if (!string.IsNullOrEmpty(talvinorContact["candidateId"]))
            {
                extPropTALVINOR.Value = talvinorContact["candidateId"];
            }
            else
            {
                // A placeholder value gives the contact a "talvinor" property. The next fetch then
                // treats it as already synced instead of sending it back as a new contact.
                extPropTALVINOR.Value = "abcd";  // temp save the name card so its not inserted as new contact
            }
            
            newContact.ExtendedProperties.Add(extPropTALVINOR);

            // The "rollup" property is what SyncContactsToGoogle checks before merging existing
            // phone numbers.
            extPropRollup.Name = "rollup";
            extPropRollup.Value = rollup;
            newContact.ExtendedProperties.Add(extPropRollup);

            if (!string.IsNullOrEmpty(talvinorContact["lastModified"]))
            {
                // With AssumeUniversal alone, the parsed time is read as UTC and returned
                // converted to local time. An unparseable value leaves DateTime.MinValue, and an
                // empty one leaves Updated at the Contact's own default.
                DateTime.TryParseExact(talvinorContact["lastModified"], "s", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out DateTime datetime);
                newContact.Updated = datetime;
            }

            

            return newContact;
        }

        /// <summary>
        /// Fetches the server's contacts as a GET. The initial flag is sent as bool.ToString(), so
        /// as "True" or "False". The body is decoded as UTF-8, CRLF pairs are removed, and the
        /// result is deserialized by Json.NET into a list of string-to-string maps, one per
        /// contact.
        /// </summary>
        private List<Dictionary<string, string>> GetAllContactJson(bool initial, string rollup)
        {
            string appUrl = _gsyncUrl;
            string url = appUrl + "?action=retrievecontacts&initial=" + initial.ToString() + "&&talvinor-id=" +
                _pcrid + "&username=" + _username + "&rollup=" + rollup;

            WebClient client = new WebClient();
            var data = client.DownloadData(url);
            string s = Encoding.UTF8.GetString(data);

            List<Dictionary<string, string>> json = JsonConvert.DeserializeObject<List<Dictionary<string, string>>>
                (s.Replace("\r\n", ""));

            return json;
        }

        // method to get contacts from google
        Feed<Contact> RetrieveGoogleContacts(DateTime? minimumChangeDate)
        {
            RequestSettings settings = new RequestSettings(APPNAME, _token);
            settings.AutoPaging = true;
            ContactsRequest cr = new ContactsRequest(settings);

            ContactsQuery query = new ContactsQuery(ContactsQuery.CreateContactsUri("default"));
            query.Group = _talvinorGroupId;
            if (minimumChangeDate != null)
            {
                query.StartDate = (DateTime)minimumChangeDate;
            }
            
            return cr.Get<Contact>(query);
        }

        /// <summary>
        /// Builds an AuthSub-backed ContactsService on first use and caches it in _contactService,
        /// so later calls return the same instance.
        /// </summary>
        private ContactsService GetContactService()
        {
            if (_contactService == null)
            {
                GAuthSubRequestFactory authFactory = new
                GAuthSubRequestFactory("cl", "PCRecruiter-1.0");

                ContactsService service = new ContactsService("PCRecruiter-1.0");
                service.RequestFactory = authFactory;
                _contactService = service;
            }

            return _contactService;
        }

        /// <summary>
        /// Searches the groups feed for the system group by its exact, case-sensitive title. The
        /// first match is kept; when nothing matches, _myContacts keeps its previous value.
        /// </summary>
        private void SetMyContactGroup()
        {

            RequestSettings settings = new RequestSettings(APPNAME, _token);
            settings.AutoPaging = true;
            ContactsRequest cr = new ContactsRequest(settings);

            Feed<Group> groups = cr.GetGroups();

            foreach (Group g in groups.Entries)
            {
                if (g.Title == "System Group: My Contacts")
                {
                    _myContacts = g;
                    break;
                }
            }
        }

        /// <summary>
        /// Each call inserts a new group in the groups feed. The entry returned by the server
        /// carries the assigned Id, which SaveContactGroupLink and ConvertDictionaryToGoogleContact
        /// then read.
        /// </summary>
        private void CreateTALVINORContactGroup()
        {
            // Create a new group and insert it into the groups feed
            string groupsFeedUri = "http://www.google.com/m8/feeds/groups/default/full";
            RequestSettings settings = new RequestSettings(APPNAME, _token);
            ContactsRequest cr = new ContactsRequest(settings);

            Group group = new Group();
            group.Title = "PCRecruiter " + _dbname;

            Group createdGroup = cr.Insert(new Uri(groupsFeedUri), group);
            _talvinorGroup = createdGroup;
        }

        /// <summary>
        /// Stores the new group's link on the server, so later runs receive it as groupLink and
        /// skip creating a group. It reads _talvinorGroup.Id, so it must follow
        /// CreateTALVINORContactGroup, and it uses _rollup, which SyncContacts sets at its start.
        /// </summary>
        private void SaveContactGroupLink()
        {
            // Save the contact group link
            // Create the web request
            var request = (HttpWebRequest)WebRequest.Create(_gsyncUrl + "?action=savecontactlink&username=" + _username +
                "&talvinor-id=" + _pcrid + "&contactLink=" + _talvinorGroup.Id + "&rollup=" + _rollup);

            request.Proxy = null;
            request.Method = "GET";

            // Send the data.
            var response = (HttpWebResponse)request.GetResponse();
            response.Close();
        }

    }

}
