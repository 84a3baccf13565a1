/*
 * WMI event that HttpModule's EndRequest handler fires when the time since BeginRequest exceeds
 * the threshold. The threshold is 2000 ms by default, or the ExcessivelyLongRequestThreshold app
 * setting.
 */
using System.Management.Instrumentation;

namespace RenreBex.InstrumentedHttpModule
{
    [ManagedName("ASPNET_ExcessivelyLongRequestEvent")]
    public class AspNetExcessivelyLongRequestEvent : BaseEvent
    {
        private string applicationNameValue;
        /// <summary>
        /// Milliseconds truncated to int, so 2350.7 ms is stored as 2350.
        /// </summary>
        private int durationValue;
        private string requestPathValue;

        public string ApplicationName
        {
            get
            {
                return applicationNameValue;
            }
        }

        public int Duration
        {
            get
            {
                return durationValue;
            }
        }

        public string RequestPath
        {
            get
            {
                return requestPathValue;
            }
        }

        public AspNetExcessivelyLongRequestEvent(string applicationName, int duration, string requestPath)
        {
            applicationNameValue = applicationName;
            durationValue = duration;
            requestPathValue = requestPath;
        }
    }
}
