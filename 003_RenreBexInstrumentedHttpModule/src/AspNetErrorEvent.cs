/*
 * Carries one ASP.NET error as a WMI event named "ASPNET_ErrorEvent". In its Error handler,
 * HttpModule takes the last server error, or that error's inner exception if one exists, and
 * builds this event from it. It then calls Fire so WMI consumers receive the five read-only
 * strings.
 */
using System.Management.Instrumentation;
namespace RenreBex.InstrumentedHttpModule
{
    [ManagedName("ASPNET_ErrorEvent")]
    public class AspNetErrorEvent : BaseEvent
    {
        private string applicationNameValue;
        private string typeNameValue;
        private string messageValue;
        private string requestPathValue;
        /// <summary>
        /// Holds the full ToString() text of the exception, which includes the stack trace.
        /// </summary>
        private string detailsValue;

        public string ApplicationName
        {
            get
            {
                return applicationNameValue;
            }
        }

        /// <summary>
        /// Full type name, from GetType().FullName.
        /// </summary>
        public string TypeName
        {
            get
            {
                return typeNameValue;
            }
        }

        public string Message
        {
            get
            {
                return messageValue;
            }
        }

        public string RequestPath
        {
            get
            {
                return requestPathValue;
            }
        }

        public string Details
        {
            get
            {
                return detailsValue;
            }
        }

        /// <summary>
        /// Values are fixed here because no property has a setter.
        /// </summary>
        public AspNetErrorEvent(string applicationName, string typeName, string message, string requestPath, string details)
        {
            applicationNameValue = applicationName;
            typeNameValue = typeName;
            messageValue = message;
            requestPathValue = requestPath;
            detailsValue = details;
        }
    }
}
