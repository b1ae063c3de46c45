/*
 * Plain data holder for an event's reminder offset, filled from the service's JSON.
 */
namespace TALVINORGoogle
{
    public class Alarm
    {
        public int days { get; set; }
        public int hours { get; set; }
        public int minutes { get; set; }
        public string alarmType { get; set; }
    }

}
