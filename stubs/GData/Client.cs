// Stand-in for Google's GData .NET client (Google.GData.Client), which is not served and whose
// services are gone: only the members TALVINORGoogle calls. Requests never leave the process: they
// are served from GoogleAccount, a Google account held in memory and found by its AuthSub token.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Security.Cryptography;
using Google.Contacts;
using Google.GData.Calendar;

namespace Google.GData.Client
{
    /// <summary>
    /// One Google account in memory: contact groups, contacts, calendars and each calendar's
    /// events (by calendar id). Creating one makes its token a valid AuthSub session token.
    /// Requests hand out and take in copies, as a server would. A kept account lives in a file
    /// under the temp folder named by its token, so other processes sign in to it too.
    /// </summary>
    [Serializable]
    public class GoogleAccount
    {
        static readonly Dictionary<string, GoogleAccount> accounts = new Dictionary<string, GoogleAccount>();
        readonly string token;
        bool kept;
        public readonly List<Group> Groups = new List<Group>();
        public readonly List<Contact> Contacts = new List<Contact>();
        public readonly List<CalendarEntry> Calendars = new List<CalendarEntry>();
        public readonly Dictionary<string, List<EventEntry>> Events = new Dictionary<string, List<EventEntry>>();
        int lastId;

        public GoogleAccount(string token)
        {
            this.token = token;
            lock (accounts) accounts[token] = this;
        }

        static string FileOf(string token)
        {
            return Path.Combine(Path.GetTempPath(), "gdata-standin", token);
        }

        /// <summary>Writes the account to its file; from then on every change is written there.</summary>
        public void Keep()
        {
            kept = true;
            Changed();
        }

        internal void Changed()
        {
            if (!kept) return;
            Directory.CreateDirectory(Path.GetDirectoryName(FileOf(token)));
            using (var stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, this);
                File.WriteAllBytes(FileOf(token), stream.ToArray());
            }
        }

        /// <summary>The kept account as its file holds it now.</summary>
        public static GoogleAccount Kept(string token)
        {
            using (var stream = File.OpenRead(FileOf(token)))
                return (GoogleAccount)new BinaryFormatter().Deserialize(stream);
        }

        internal static GoogleAccount For(string token)
        {
            lock (accounts)
            {
                if (token != null && accounts.TryGetValue(token, out GoogleAccount account)) return account;
                if (token != null && token.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 && File.Exists(FileOf(token)))
                    return accounts[token] = Kept(token);
            }
            throw new UnauthorizedAccessException("401 Unauthorized: unknown AuthSub token");
        }

        internal string NewId(string feedUri)
        {
            return feedUri.TrimEnd('/') + "/" + (++lastId);
        }

        /// <summary>The events of the calendar whose feed is http://…/feeds/{calendar id}/….</summary>
        internal List<EventEntry> EventsOf(string feedUri)
        {
            string calendarId = new Uri(feedUri).AbsolutePath.Split('/')[3];
            if (!Events.TryGetValue(calendarId, out List<EventEntry> events))
                throw new InvalidOperationException("404 Not Found: no calendar " + calendarId);
            return events;
        }

        internal static T Copy<T>(T entry)
        {
            var formatter = new BinaryFormatter();
            using (var stream = new MemoryStream())
            {
                formatter.Serialize(stream, entry);
                stream.Position = 0;
                return (T)formatter.Deserialize(stream);
            }
        }
    }

    public static class AuthSubUtil
    {
        public static string getRequestUrl(string continueUrl, string scope, bool secure, bool session)
        {
            return "https://www.google.com/accounts/AuthSubRequest?next=" + Uri.EscapeDataString(continueUrl) +
                "&scope=" + Uri.EscapeDataString(scope) + "&secure=" + (secure ? "1" : "0") + "&session=" + (session ? "1" : "0");
        }

        /// <summary>No sign-in happens here: a token that opens an account is its own session token.</summary>
        public static string exchangeForSessionToken(string onetimeUseToken, AsymmetricAlgorithm key)
        {
            GoogleAccount.For(onetimeUseToken);
            return onetimeUseToken;
        }
    }

    public class GAuthSubRequestFactory
    {
        public GAuthSubRequestFactory(string service, string applicationName)
        {
            ApplicationName = applicationName;
        }

        public string ApplicationName { get; }
        public string Token { get; set; }
    }

    public class Service
    {
        public Service(string applicationName) { }

        public GAuthSubRequestFactory RequestFactory { get; set; }
    }

    public class RequestSettings
    {
        internal readonly string Token;

        public RequestSettings(string applicationName, string authSubToken)
        {
            Token = authSubToken;
        }

        /// <summary>Feeds come back whole, so paging is always automatic.</summary>
        public bool AutoPaging { get; set; }
    }

    public class Feed<T>
    {
        public Feed(IEnumerable<T> entries)
        {
            Entries = entries;
        }

        public IEnumerable<T> Entries { get; }
    }

    public interface IExtensionElementFactory { }

    [Serializable]
    public class ExtensionCollection<T> : List<T> { }

    [Serializable]
    public class AtomId
    {
        public AtomId(string uri)
        {
            AbsoluteUri = uri;
        }

        public string AbsoluteUri { get; }
    }

    [Serializable]
    public class AtomTextConstruct
    {
        public string Text { get; set; }
    }

    [Serializable]
    public class AtomEntry
    {
        public AtomId Id { get; set; }
        public AtomTextConstruct Title { get; } = new AtomTextConstruct();
        public AtomTextConstruct Summary { get; } = new AtomTextConstruct();
        public DateTime Updated { get; set; }
        public DateTime Published { get; set; }
        public ExtensionCollection<IExtensionElementFactory> ExtensionElements { get; } = new ExtensionCollection<IExtensionElementFactory>();
    }
}
