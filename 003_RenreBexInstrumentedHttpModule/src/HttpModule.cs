using System;
using System.Web;
using System.Threading;
using System.Configuration;

namespace RenreBex.InstrumentedHttpModule
{
    /// <summary>
    /// The counters, thresholds and refresh thread are static, so they are shared by every
    /// HttpApplication instance in the app domain, while startTime belongs to each instance.
    /// </summary>
    public class HttpModule : IHttpModule
    {
        private DateTime startTime;

        #region Class members

        private static string applicationName;
        private static ExpiringUniqueStringCounter anonymousUsers;
        private static ExpiringUniqueStringCounter authenticatedUsers;
        private static int excessivelyLongRequestThreshold = 2000;
        private static AspNetCounters counters;
        private static Thread refreshThread;

        #endregion

        // Static constructor
        static HttpModule()
        {
            // Runs on the first request, because it reads HttpContext.Current; an application at
            // the site root gets an empty name. Removing "/" turns "/shop" into "shop".
            applicationName = HttpContext.Current.Request.ApplicationPath.Replace("/", "");
            anonymousUsers = new ExpiringUniqueStringCounter(TimeSpan.FromMinutes(5));
            authenticatedUsers = new ExpiringUniqueStringCounter(TimeSpan.FromMinutes(5));
            // A value that is not an integer makes int.Parse throw here, which fails type
            // initialization for the module.
            if (ConfigurationSettings.AppSettings["ExcessivelyLongRequestThreshold"] != null)
                excessivelyLongRequestThreshold = int.Parse(ConfigurationSettings.AppSettings["ExcessivelyLongRequestThreshold"]);
            
            counters = new AspNetCounters(applicationName);
            // Filled before publishing, so WMI never sees an all-zero instance.
            RefreshCounters();
            counters.Published = true;
            
            // Create a thread to periodically (asynchronously) update the counters.
            refreshThread = new Thread(new ThreadStart(PeriodicallyRefreshCounters));
            // A single refresh loop per app domain, started once by the static constructor.
            refreshThread.Start();
        }

        #region Helper methods

        /// <summary>
        /// Refreshes once a minute until the thread is aborted on app-domain recycle; the abort is
        /// caught so it ends the loop quietly.
        /// </summary>
        private static void PeriodicallyRefreshCounters()
        {
            try
            {
                while (true)
                {
                    RefreshCounters();
                    // Wait one minute before updating again.
                    Thread.Sleep(TimeSpan.FromMinutes(1));
                }
            }
            catch (ThreadAbortException)
            {
                // This happens when the application domain is recycled.
            }
        }

        private static void RefreshCounters()
        {
            // Get and calculate statistics.
            int availableWorkerThreads, availableIOThreads;
            // These are the threads currently free in the pool, not the configured maximums.
            ThreadPool.GetAvailableThreads(out availableWorkerThreads, out availableIOThreads);

            // Update the counters.
            counters.Update(
                authenticatedUsers.Count,
                anonymousUsers.Count,      
                availableWorkerThreads,
                availableIOThreads
                );
        }

        #endregion

        #region IHttpModule implementation

        /// <summary>
        /// Subscribe to all required HTTP request lifetime events.
        /// </summary>
        /// <param name="context">The application extended by this HTTP module.</param>
        public void Init (HttpApplication context)
        {
            context.Error += new EventHandler(context_Error);
            context.BeginRequest += new EventHandler (context_BeginRequest);
            context.EndRequest += new EventHandler (context_EndRequest);
        }

        // We don't have any cleanup requirements.
        public void Dispose( ){ }

        #endregion

        #region Event handlers

        /// <summary>
        /// Reports the inner exception when there is one, because ASP.NET often wraps the real
        /// error.
        /// </summary>
        private void context_Error(object sender, EventArgs e)
        {
            // Get the exception object.
            Exception ex = HttpContext.Current.Server.GetLastError();
            if (ex.InnerException != null)
                ex = ex.InnerException;
            string typeName = ex.GetType().FullName;
            string message = ex.Message;
            string path = HttpContext.Current.Request.Path;
            string details = ex.ToString();

            // Fire an ASP.NET error event.
            new AspNetErrorEvent(applicationName, typeName, message, path, details).Fire();
        }

        // Start time is used to calculate excessively long requests.
        private void context_BeginRequest(object sender, EventArgs e)
        {
            // Kept per module instance, which is valid because an HttpApplication serves one
            // request at a time.
            startTime = DateTime.Now;
        }

        private void context_EndRequest(object sender, EventArgs e)
        {
            // Update the unique users counters.
            string uniqueUser = HttpContext.Current.Request.ServerVariables["REMOTE_ADDR"];
            // Visitors are keyed by client IP address, so users behind one address count once, and
            // an address can appear in both counters.
            if (HttpContext.Current.Request.IsAuthenticated)
                authenticatedUsers.Add(uniqueUser);
            else
                anonymousUsers.Add(uniqueUser);

            // Fire an ASP.NET "excessively long request" event if this request took too long.
            int totalTime = (int)DateTime.Now.Subtract(startTime).TotalMilliseconds;
            // Strictly greater than; with the default of 2000, a request of exactly 2000 ms fires
            // no event.
            if (totalTime > excessivelyLongRequestThreshold)
            {
                string path = HttpContext.Current.Request.Path;
                new AspNetExcessivelyLongRequestEvent(applicationName, totalTime, path).Fire();
            }
        }

        #endregion
    }
}
