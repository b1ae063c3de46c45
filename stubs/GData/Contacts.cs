// Stand-in for Google's GData .NET client (Google.GData.Contacts and Google.Contacts): the
// contacts feed and its request object, served from the in-memory GoogleAccount.
using System;
using System.Linq;
using Google.GData.Client;
using Google.GData.Extensions;

namespace Google.GData.Contacts
{
    public class ContactsService : Service
    {
        public ContactsService(string applicationName) : base(applicationName) { }
    }

    public class ContactsQuery
    {
        public ContactsQuery(string feedUri) { }

        public static string CreateContactsUri(string user)
        {
            return "http://www.google.com/m8/feeds/contacts/" + user + "/full";
        }

        /// <summary>Group id the contacts must belong to; empty means every contact.</summary>
        public string Group { get; set; }
        /// <summary>Only contacts updated at or after this time are returned.</summary>
        public DateTime StartDate { get; set; }
    }
}

namespace Google.Contacts
{
    [Serializable]
    public class Group
    {
        public string Id { get; set; }
        public string Title { get; set; }
    }

    [Serializable]
    public class Contact
    {
        public string Id { get; set; }
        public DateTime Updated { get; set; }
        public Name Name { get; } = new Name();
        public ExtensionCollection<EMail> Emails { get; } = new ExtensionCollection<EMail>();
        public ExtensionCollection<PhoneNumber> Phonenumbers { get; } = new ExtensionCollection<PhoneNumber>();
        public ExtensionCollection<ExtendedProperty> ExtendedProperties { get; } = new ExtensionCollection<ExtendedProperty>();
        public ExtensionCollection<GroupMembership> GroupMembership { get; } = new ExtensionCollection<GroupMembership>();
    }

    public class ContactsRequest
    {
        readonly RequestSettings settings;

        public ContactsRequest(RequestSettings settings)
        {
            this.settings = settings;
        }

        GoogleAccount Account => GoogleAccount.For(settings.Token);

        public Feed<Group> GetGroups()
        {
            return new Feed<Group>(Account.Groups.Select(GoogleAccount.Copy).ToList());
        }

        public Feed<T> Get<T>(Google.GData.Contacts.ContactsQuery query) where T : Contact
        {
            var found = Account.Contacts.Where(c => c.Updated >= query.StartDate &&
                (string.IsNullOrEmpty(query.Group) || c.GroupMembership.Any(g => g.HRef == query.Group)));
            return new Feed<T>(found.Select(c => (T)GoogleAccount.Copy(c)).ToList());
        }

        /// <summary>Stores a copy of a new group or contact under a new id in the feed posted to.</summary>
        public T Insert<T>(Uri feedUri, T entry) where T : class
        {
            GoogleAccount account = Account;
            T stored = GoogleAccount.Copy(entry);
            if (stored is Group group)
            {
                group.Id = account.NewId(feedUri.AbsoluteUri);
                account.Groups.Add(group);
            }
            else if (stored is Contact contact)
            {
                contact.Id = account.NewId(feedUri.AbsoluteUri);
                contact.Updated = DateTime.Now;
                account.Contacts.Add(contact);
            }
            account.Changed();
            return GoogleAccount.Copy(stored);
        }

        public T Retrieve<T>(Uri entryUri) where T : Contact
        {
            Contact found = Account.Contacts.FirstOrDefault(c => c.Id == entryUri.AbsoluteUri);
            if (found == null) throw new InvalidOperationException("404 Not Found: " + entryUri);
            return (T)GoogleAccount.Copy(found);
        }

        public T Update<T>(T entry) where T : Contact
        {
            GoogleAccount account = Account;
            int at = account.Contacts.FindIndex(c => c.Id == entry.Id);
            if (at < 0) throw new InvalidOperationException("404 Not Found: " + entry.Id);
            T stored = GoogleAccount.Copy(entry);
            stored.Updated = DateTime.Now;
            account.Contacts[at] = stored;
            account.Changed();
            return GoogleAccount.Copy(stored);
        }
    }
}
