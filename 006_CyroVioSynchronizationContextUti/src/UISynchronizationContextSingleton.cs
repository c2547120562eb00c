/*
 * Captures the synchronization context and thread that are current when Initialize runs, and
 * exposes them through static read-only properties. Initialize must be called once, from the main
 * thread or while running under a unit test, and only when a current context exists; a second call
 * throws. IsInitialized checks only the stored context. UISynchronizationRequired compares the
 * calling thread's managed ID with the stored thread's, and throws until Initialize has run.
 */
#pragma warning disable 1591

namespace CyroVio.SynchronizationContextUtil
{
    /// <summary>Provides a singleton <see cref="T:System.Threading.SynchronizationContext" /> object that's associated with the UI thread of the application.</summary>
    public static class UISynchronizationContextSingleton
    {
        /// <summary>
        /// Assigned only by Initialize, through SetUISynchronizationContext. It stays null until
        /// then, and IsInitialized relies on that.
        /// </summary>
        private static global::System.Threading.SynchronizationContext uiSynchronizationContext;

        /// <summary>
        /// Kept together with the context so UISynchronizationRequired has a thread ID to compare
        /// against.
        /// </summary>
        private static global::System.Threading.Thread uiThread;

        public static bool IsInitialized
        {
            get
            {
                return UISynchronizationContext != null;
            }
        }

        public static global::System.Threading.SynchronizationContext UISynchronizationContext
        {
            get
            {
                return uiSynchronizationContext;
            }
        }

        private static void SetUISynchronizationContext(global::System.Threading.SynchronizationContext context)
        {
            uiSynchronizationContext = context;
        }

        public static global::System.Threading.Thread UIThread
        {
            get
            {
                return uiThread;
            }
        }

        private static void SetUIThread(global::System.Threading.Thread thread)
        {
            uiThread = thread;
        }

        public static bool UISynchronizationRequired
        {
            get
            {
                if (!IsInitialized)
                {
                    throw new global::System.InvalidOperationException(StringTable.bs(1628068175) + typeof(UISynchronizationContextSingleton).FullName + StringTable.bs(1628068195));
                }
                // Returns true on any thread other than the captured one. For example, if the
                // captured ID is 1 and the caller's ID is 5, the result is true.
                return !(global::System.Threading.Thread.CurrentThread.ManagedThreadId == UIThread.ManagedThreadId);
            }
        }

        public static void Initialize()
        {
            if (IsInitialized)
            {
                throw new global::System.InvalidOperationException(typeof(UISynchronizationContextSingleton).FullName + StringTable.bs(1628068120));
            }
            if (!global::CyroVio.CodingTools.ThreadUtils.IsMainThread() && !global::CyroVio.CodingTools.ThreadUtils.IsInUnitTest())
            {
                throw new global::System.InvalidOperationException(typeof(UISynchronizationContextSingleton).FullName + StringTable.bs(1628068153));
            }
            // Without a current context there is nothing to capture, and IsInitialized would stay
            // false.
            if (global::System.Threading.SynchronizationContext.Current == null)
            {
                throw new global::System.InvalidOperationException(typeof(global::System.Threading.SynchronizationContext).FullName + StringTable.bs(1628068330) + typeof(UISynchronizationContextSingleton).FullName + StringTable.bs(1628068250) + typeof(global::System.Threading.SynchronizationContext).FullName + StringTable.bs(1628067906) + typeof(UISynchronizationContextSingleton).FullName + StringTable.bs(1628067868));
            }
            // Both values are read from the calling thread, so the stored context and the stored
            // thread belong to the same thread.
            SetUISynchronizationContext(global::System.Threading.SynchronizationContext.Current);
            SetUIThread(global::System.Threading.Thread.CurrentThread);
        }
    }
}
