using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Google.Contacts;
using Google.GData.Client;
using Google.GData.Extensions;
using Newtonsoft.Json;
using Xunit;

namespace TALVINORGoogle.Tests
{
    // 001's Contacts against the in-memory Google account and a gsync.exe played on 127.0.0.1.
    public class ContactSyncTests
    {
        const string MyContacts = "http://www.google.com/m8/feeds/groups/default/base/6";
        const string PcrGroup = "http://www.google.com/m8/feeds/groups/default/base/pcr";
        const string Home = "http://schemas.google.com/g/2005#home";

        static GoogleAccount Account(out string token)
        {
            token = Guid.NewGuid().ToString();
            var account = new GoogleAccount(token);
            account.Groups.Add(new Group { Id = MyContacts, Title = "System Group: My Contacts" });
            return account;
        }

        internal static DateTime Utc(string time)
        {
            return DateTime.ParseExact(time, "s", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal);
        }

        /// <summary>A Google contact in the group that rollup R1 wrote for candidate C1.</summary>
        static Contact LinkedAnn(DateTime updated)
        {
            var ann = new Contact { Id = "http://www.google.com/m8/feeds/contacts/default/full/ann", Updated = updated };
            ann.Name.GivenName = "Ann";
            ann.Name.FamilyName = "Lee";
            ann.Emails.Add(new EMail { Address = "ann@example.com" });
            ann.Phonenumbers.Add(new PhoneNumber { Rel = Home, Value = "111" });
            ann.GroupMembership.Add(new GroupMembership { HRef = PcrGroup });
            ann.ExtendedProperties.Add(new ExtendedProperty("C1", "talvinor"));
            ann.ExtendedProperties.Add(new ExtendedProperty("R1", "rollup"));
            return ann;
        }

        static string ServerContact(string id, string link, string modified, string phone, string email, string first)
        {
            return JsonConvert.SerializeObject(new[] { new Dictionary<string, string> {
                ["candidateId"] = id, ["googleLink"] = link, ["lastModified"] = modified, ["phone"] = phone,
                ["cellPhone"] = "", ["fax"] = "", ["workPhone"] = "", ["email"] = email, ["firstName"] = first, ["lastName"] = "Lee" } });
        }

        static Contacts Sync(Gsync gsync, string token)
        {
            var sync = new Contacts("jo|sales", "42", gsync.BaseUrl);
            sync.SetAuthToken(token);
            return sync;
        }

        [Fact]
        public void ContactSyncCarriesNewContactsBothWays()
        {
            GoogleAccount account = Account(out string token);
            var kim = new Contact { Id = "http://www.google.com/m8/feeds/contacts/default/full/kim", Updated = DateTime.Now };
            kim.Name.GivenName = "Kim";
            kim.Phonenumbers.Add(new PhoneNumber { Rel = "http://schemas.google.com/g/2005#mobile", Value = "555-1" });
            kim.GroupMembership.Add(new GroupMembership { HRef = PcrGroup });
            account.Contacts.Add(kim);
            using (var gsync = new Gsync())
            {
                gsync.ContactsJson = ServerContact("C7", "", "2024-05-01T10:00:00", "222", "bob@example.com", "Björn");
                Assert.True(Sync(gsync, token).SyncContacts(PcrGroup, null, "R1", "R1sel"));

                Contact bob = account.Contacts.Single(c => c.Name.GivenName == "Björn");
                Assert.Equal(new[] { PcrGroup, MyContacts }, bob.GroupMembership.Select(g => g.HRef));
                Assert.Equal("C7", bob.ExtendedProperties.Single(p => p.Name == "talvinor").Value);
                Assert.Equal("222", bob.Phonenumbers.Single().Value);
                Assert.Equal("<root><contact><candidateid>C7</candidateid><googleid>" + bob.Id + "</googleid></contact></root>", gsync.Call("savegooglecontactid")["xml"]);
                Assert.Equal("False", gsync.Call("retrievecontacts")["initial"]);
                string xml = gsync.Call("docontactsyncfromgoogle")["xml"];
                Assert.Contains("<new_contacts><contact><google_id>" + kim.Id + "</google_id><candidate_id></candidate_id><first_name>Kim</first_name>", xml);
                Assert.Contains("<cell_phone>555-1</cell_phone>", xml);
                Assert.Equal("R1sel", gsync.Call("docontactsyncfromgoogle")["rollup"]);
                Assert.Equal("true", gsync.Call("setlastsync")["contact"]);
            }
        }

        [Fact]
        public void FirstContactSyncCreatesTheGroupAndSavesItsLink()
        {
            GoogleAccount account = Account(out string token);
            using (var gsync = new Gsync())
            {
                gsync.ContactsJson = ServerContact("C7", "", "2024-05-01T10:00:00", "222", "", "Bob");
                Sync(gsync, token).SyncContacts(null, null, "R1", "R1");

                Group created = account.Groups.Single(g => g.Title == "PCRecruiter sales");
                Assert.Equal(created.Id, gsync.Call("savecontactlink")["contactLink"]);
                Assert.Equal("True", gsync.Call("retrievecontacts")["initial"]);
                Assert.Contains(created.Id, account.Contacts.Single().GroupMembership.Select(g => g.HRef));
            }
        }

        [Fact]
        public void NewerServerContactReplacesGoogleNumbers()
        {
            GoogleAccount account = Account(out string token);
            account.Contacts.Add(LinkedAnn(Utc("2024-05-01T10:00:00")));
            using (var gsync = new Gsync())
            {
                gsync.ContactsJson = ServerContact("C1", account.Contacts[0].Id, "2024-05-01T10:01:05", "333", "ann@new.example.com", "Ann");
                Sync(gsync, token).SyncContacts(PcrGroup, null, "R1", "R1");

                Contact ann = account.Contacts.Single();
                Assert.Equal(new[] { "333" }, ann.Phonenumbers.Select(p => p.Value));
                Assert.Equal("ann@new.example.com", ann.Emails.Single().Address);
            }
        }

        [Fact]
        public void NewAndChangedServerContactsBothReachGoogleInOnePass()
        {
            GoogleAccount account = Account(out string token);
            account.Contacts.Add(LinkedAnn(Utc("2024-05-01T10:00:00")));
            using (var gsync = new Gsync())
            {
                gsync.ContactsJson = ServerContact("C7", "", "2024-05-01T10:00:00", "222", "", "Bob").TrimEnd(']') + "," +
                    ServerContact("C1", account.Contacts[0].Id, "2024-05-01T10:01:05", "333", "ann@example.com", "Ann").TrimStart('[');
                Sync(gsync, token).SyncContacts(PcrGroup, null, "R1", "R1");

                Assert.Equal("333", account.Contacts.Single(c => c.Name.GivenName == "Ann").Phonenumbers.Single().Value);
                Assert.Equal("222", account.Contacts.Single(c => c.Name.GivenName == "Bob").Phonenumbers.Single().Value);
            }
        }

        [Fact]
        public void TwoGoogleCopiesOfOneContactLeaveTheSyncGoing()
        {
            GoogleAccount account = Account(out string token);
            account.Contacts.Add(LinkedAnn(Utc("2024-05-01T10:00:00")));
            Contact copy = LinkedAnn(Utc("2024-05-01T10:00:00"));
            copy.Id += "-copy";
            account.Contacts.Add(copy);
            using (var gsync = new Gsync())
            {
                gsync.ContactsJson = ServerContact("C7", "", "2024-05-01T10:00:00", "222", "", "Bob");
                Sync(gsync, token).SyncContacts(PcrGroup, null, "R1", "R1");

                Assert.Equal("222", account.Contacts.Single(c => c.Name.GivenName == "Bob").Phonenumbers.Single().Value);
            }
        }

        [Fact]
        public void UnchangedContactIsNotWrittenAgainMinutesLater()
        {
            GoogleAccount account = Account(out string token);
            account.Contacts.Add(LinkedAnn(Utc("2024-05-01T10:00:00")));
            using (var gsync = new Gsync())
            {
                gsync.ContactsJson = ServerContact("C1", account.Contacts[0].Id, "2024-05-01T10:01:05", "111", "ann@example.com", "Ann");
                Sync(gsync, token).SyncContacts(PcrGroup, null, "R1", "R1");

                Assert.Equal(Utc("2024-05-01T10:00:00"), account.Contacts.Single().Updated);
                Assert.Single(account.Contacts.Single().Phonenumbers);
            }
        }

        [Fact]
        public void TokenIsValidOnlyWhenItOpensAnAccount()
        {
            Account(out string token);
            var contacts = new Contacts("jo", "42", "http://127.0.0.1:9");
            Assert.True(contacts.IsTokenValid(token));
            Assert.False(contacts.IsTokenValid("no such token"));
        }
    }
}
