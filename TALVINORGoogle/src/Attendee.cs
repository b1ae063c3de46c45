/*
 * One event participant as the service sends it, copied into a Google Who entry.
 */
namespace TALVINORGoogle
{
    public class Attendee
    {        
        public string name { get; set; }
        public string email { get; set; }
        public string status { get; set; }        
    }

}
