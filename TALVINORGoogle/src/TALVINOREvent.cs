/*
 * Shapes of the service's event JSON, which SyncEvents deserializes and sorts by googleId and
 * lastModified.
 */
namespace TALVINORGoogle
{
    public class TALVINOREvent
    {
        /// <summary>
        /// A public field that JSON fills like the properties; it stays null when no attendees are
        /// sent.
        /// </summary>
        public Attendee[] attendees;

        public string talvinorId { get; set; }
        public string googleId { get; set; }
        public string user { get; set; }
        public string startDate { get; set; }
        public string endDate { get; set; }
        public string title { get; set; }
        public string location { get; set; }
        public string description { get; set; }
        public string recurringId { get; set; }
        /// <summary>
        /// Parsed with the sortable "s" format when it is weighed against Google's update time.
        /// </summary>
        public string lastModified { get; set; }
        public string isActive { get; set; }        
        public string organizer { get; set; }

        public Alarm alarm { get; set; }      

    }

    public class TALVINOREvents
    {
        /// <summary>
        /// The array SyncEvents walks; it is null when the JSON has no such member.
        /// </summary>
        public TALVINOREvent[] update;
    }

}
