/*
 * Counts the distinct strings seen within a sliding time window. Add records a string's latest
 * time, and Count purges expired strings before reporting how many remain. HttpModule keeps two of
 * these with a five-minute life, keyed by remote address. Every access locks the hashtable, so
 * request threads and the refresh thread can share it.
 */
using System;
using System.Collections;
using System.Collections.Specialized;

namespace RenreBex.InstrumentedHttpModule
{
    internal class ExpiringUniqueStringCounter
    {
        private TimeSpan lifeTimeValue;
        /// <summary>
        /// Key is the string and value is the DateTime it was last added.
        /// </summary>
        private Hashtable strings = new Hashtable();

        public ExpiringUniqueStringCounter(TimeSpan lifeTime)
        {
            lifeTimeValue = lifeTime;
        }

        public TimeSpan LifeTime
        {
            get
            {
                return lifeTimeValue;
            }
        }

        public int Count
        {
            get
            {
                lock (strings)
                {
                    DateTime timeLimit = DateTime.Now.Subtract(LifeTime);
                    // Expired keys are collected first because removing from a Hashtable while
                    // enumerating its Keys throws.
                    StringCollection expiredItems = new StringCollection();
                    foreach (string key in strings.Keys)
                    {
                        DateTime value = (DateTime)strings[key];
                        // Strict less-than: with a five-minute life at 10:07, an entry from 10:01
                        // is removed, while one from exactly 10:02 stays.
                        if (value < timeLimit)
                            expiredItems.Add(key);
                    }
                    foreach (string key in expiredItems)
                        strings.Remove(key);
                    return strings.Count;
                }
            }
        }

        public void Add(string s)
        {
            lock (strings)
            {
                // Adding an existing string again only refreshes its time, so the count does not
                // grow, and a null string makes the indexer throw.
                strings[s] = DateTime.Now;
            }
        }

        public void Reset()
        {
            lock (strings)
            {
                strings.Clear();
            }
        }
    }
}
