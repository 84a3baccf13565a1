/*
 * Exposes per-application counters as a WMI instance under the class name "ASPNET_Counters".
 * HttpModule builds one at startup and fills it through RefreshCounters before setting Published
 * to true. After that, a background thread calls Update once a minute. Consumers only read the
 * values through getters, and Update is the only method that changes them after construction.
 */
using System;
using System.Management.Instrumentation;

namespace RenreBex.InstrumentedHttpModule
{
    /// <summary>
    /// ManagedName sets the WMI class name that consumers query, whatever the C# class is called.
    /// </summary>
    [ManagedName("ASPNET_Counters")]
    public class AspNetCounters : Instance
    {
        // Holds the values of the ManagedProperties
        private string applicationNameValue;
        /// <summary>
        /// Stays DateTime.MinValue until the first Update call.
        /// </summary>
        private System.DateTime lastUpdatedValue;
        private int uniqueAuthenticatedUsersValue;
        private int uniqueAnonymousUsersValue;
        private int availableWorkerThreadsValue;
        private int availableIOThreadsValue;

        public string ApplicationName
        {
            get
            {
                return applicationNameValue;
            }
        }

        /// <summary>
        /// Local time, taken from DateTime.Now in Update.
        /// </summary>
        public DateTime LastUpdated
        {
            get
            {
                return lastUpdatedValue;
            }
        }

        public int UniqueAuthenticatedUsers
        {
            get
            {
                return uniqueAuthenticatedUsersValue;
            }
        }

        public int UniqueAnonymousUsers
        {
            get
            {
                return uniqueAnonymousUsersValue;
            }
        }

        public int AvailableWorkerThreads
        {
            get
            {
                return availableWorkerThreadsValue;
            }
        }

        public int AvailableIOThreads
        {
            get
            {
                return availableIOThreadsValue;
            }
        }

        /// <summary>
        /// Only the name is set here, so every count reads zero until Update runs.
        /// </summary>
        public AspNetCounters(string applicationName)
        {
            applicationNameValue = applicationName;
        }

        /// <summary>
        /// Authenticated users come before anonymous users in the parameter list, and
        /// RefreshCounters passes them in that order.
        /// </summary>
        public void Update(int uniqueAuthenticatedUsers, int uniqueAnonymousUsers, int availableWorkerThreads, int availableIOThreads)
        {
            uniqueAnonymousUsersValue = uniqueAnonymousUsers;
            uniqueAuthenticatedUsersValue = uniqueAuthenticatedUsers;
            availableIOThreadsValue = availableIOThreads;
            availableWorkerThreadsValue = availableWorkerThreads;
            // The timestamp is taken after the four counts are stored.
            lastUpdatedValue = DateTime.Now;
        }
    }
}
