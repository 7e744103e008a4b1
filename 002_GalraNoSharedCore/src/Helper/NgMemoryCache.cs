using System;
using System.Runtime.Caching;

namespace GalraNo.Shared.Core.Helper
{
    /// <summary>
    ///     A static wrapper to .NET runtime Memory Cache. Memory Cache uses AppDomain to avoid memory leak during run time.
    /// </summary>
    public static class NgMemoryCache
    {
        /// <summary>
        /// Shares MemoryCache.Default, so keys are process-wide and can collide with other users of
        /// the default cache.
        /// </summary>
        static readonly ObjectCache Cache;

        static NgMemoryCache()
        {
            Cache = MemoryCache.Default;
        }

        /// <summary>
        /// Insert an item to the memory cache with a specified absolute time (in minutes).
        /// </summary>
        /// <remarks>
        ///     To replace an existing item with the same key, call the SetValue method repeatedly with the same value for the argument key.
        /// </remarks>
        public static void SetValue<T>(string key, T item, int timeToLive = 30)
        {
            // Null items are rejected because MemoryCache cannot store null values.
            if (string.IsNullOrWhiteSpace(key))
                throw new ArgumentNullException(nameof(key), "key is null or empty in NgMemoryCache.SetValue");
            if (item == null)
                throw new ArgumentNullException(nameof(item), "value is null in NgMemoryCache.SetValue");

            // The expiry is absolute, counted from now; for example, the default 30 minutes means
            // the entry drops out 30 minutes after the set, however often it is read.
            Cache.Set(key, item, DateTimeOffset.Now.AddMinutes(timeToLive));
        }

        /// <summary>
        /// Insert an item to the memory cache with a specified absolute time (epoch).
        /// </summary>
        /// <remarks>
        ///     To replace an existing item with the same key, call the SetValue method repeatedly with the same value for the argument key.
        /// </remarks>
        public static void SetValue<T>(string key, T item, DateTimeOffset absoluteExpiration)
        {
            if (string.IsNullOrWhiteSpace(key))
                throw new ArgumentNullException(nameof(key), "key is null or empty in NgMemoryCache.SetValue");
            if (item == null)
                throw new ArgumentNullException(nameof(item), "value is null in NgMemoryCache.SetValue");

            Cache.Set(key, item, absoluteExpiration);
        }

        /// <summary>
        /// Generic function to return an object with any type from memory cache
        /// </summary>
        public static T GetValue<T>(string key)
        {
            if (string.IsNullOrWhiteSpace(key))
                throw new ArgumentNullException(nameof(key), "key is null or empty in NgMemoryCache.Get");

            // Contains followed by Get can race with expiry; in that case the null result maps to
            // default(T). A stored value of another type throws InvalidCastException.
            if (Cache.Contains(key))
            {
                var obj = Cache.Get(key);
                return obj == null ? default(T) : (T)obj;
            }

            return default(T);
        }

        /// <summary>
        /// Remove all cached items from cache if it exists.
        /// </summary>
        /// <returns>true for removal success, false for not success</returns> 
        public static bool Remove(string key)
        {
            if (string.IsNullOrWhiteSpace(key)) throw new ArgumentNullException(nameof(key), "key is null or empty in NgMemoryCache.Remove");
            // The return value reports whether the key was present at the check, not whether
            // Remove itself removed an entry.
            if (Cache.Contains(key))
            {
                Cache.Remove(key);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Gets the cache count.
        /// </summary>
        /// <returns>long.</returns>
        public static long Count()
        {
            return Cache.GetCount();
        }
    }
}
