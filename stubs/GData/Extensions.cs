// Stand-in for Google's GData .NET client (Google.GData.Extensions): the element types
// TALVINORGoogle reads and writes, as plain values.
using System;
using Google.GData.Client;

namespace Google.GData.Extensions
{
    [Serializable]
    public class ExtendedProperty : IExtensionElementFactory
    {
        public ExtendedProperty() { }

        public ExtendedProperty(string value, string name)
        {
            Value = value;
            Name = name;
        }

        public string Name { get; set; }
        public string Value { get; set; }
    }

    [Serializable]
    public class PhoneNumber
    {
        public string Value { get; set; }
        public string Rel { get; set; }
    }

    [Serializable]
    public class EMail
    {
        public string Address { get; set; }
        public bool Primary { get; set; }
        public string Rel { get; set; }
    }

    [Serializable]
    public class GroupMembership
    {
        public string HRef { get; set; }
    }

    [Serializable]
    public class Name
    {
        public string GivenName { get; set; }
        public string FamilyName { get; set; }
    }

    [Serializable]
    public class When
    {
        public When(DateTime start, DateTime end)
        {
            StartTime = start;
            EndTime = end;
        }

        public DateTime StartTime { get; set; }
        public DateTime EndTime { get; set; }
    }

    [Serializable]
    public class Where
    {
        public Where(string rel, string label, string value)
        {
            ValueString = value;
        }

        public string ValueString { get; set; }
    }

    /// <summary>An event participant; a new one already has an (empty) attendee status to set.</summary>
    [Serializable]
    public class Who
    {
        [Serializable]
        public class AttendeeStatus
        {
            public string Value { get; set; }
        }

        public AttendeeStatus Attendee_Status { get; set; } = new AttendeeStatus();
        public string Email { get; set; }
        public string ValueString { get; set; }
    }

    [Serializable]
    public class Reminder
    {
        public enum ReminderMethod { alert, email }

        public int Days { get; set; }
        public int Hours { get; set; }
        public int Minutes { get; set; }
        public ReminderMethod Method { get; set; }
    }
}
