/*
 * Flags that choose which listeners App keeps, starts and stops, and accepts handlers for.
 */
namespace IXTEVEX
{
    public class ServiceConfig
    {
        public bool UsesRelay { get; set; }
        public bool UsesServiceBusQueue { get; set; }
        public bool UsesTransportListener { get; set; }
    }
}
