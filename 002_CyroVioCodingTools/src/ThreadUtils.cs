using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;

namespace CyroVio.CodingTools
{
    #region Class ThreadUtils

    /// <summary>
    /// ThreadUtils class.
    /// </summary>
    public static class ThreadUtils
    {
        #region Properties and Fields
        /// <summary>
        /// Microseconds per Stopwatch tick: 1E+06 over Frequency; at a 10 MHz frequency each tick
        /// is 0.1 µs.
        /// </summary>
        private static readonly double MicrosecondsPerTick = 1E+06 / Stopwatch.Frequency;
        private static bool? isUnitTest;
        private static bool? isConsoleAppValue;
        #endregion

        #region Thread Methods

        /// <summary>
        /// Guesses the entry thread: it must be a live, foreground, non-pool STA thread with the
        /// entry method on its stack.
        /// </summary>
        public static bool IsMainThread()
        {
            // If current thread doesn't seem like an entry point candidate
            if (Thread.CurrentThread.GetApartmentState() != ApartmentState.STA ||
                Thread.CurrentThread.IsBackground ||
                Thread.CurrentThread.IsThreadPoolThread ||
                !Thread.CurrentThread.IsAlive)
            {
                return false;
            }

            // Get an entry point of current application domain; a host without an entry
            // assembly, such as a test runner's domain, has none.
            MethodInfo entryPoint = Assembly.GetEntryAssembly()?.EntryPoint;

            // Enumerate stack frames from the bottom (beginning of the thread)
            var stackFrames = new StackTrace().GetFrames();
            // Scans from the outermost frame, where the entry method sits on the thread that
            // started the program.
            for (var frameIndex = stackFrames.Length - 1; frameIndex >= 0; frameIndex--)
            {
                var stackFrame = stackFrames[frameIndex];
                var methodInfo = stackFrame.GetMethod();

                // If stack frame points to the entry method of application
                if (entryPoint != null && entryPoint == methodInfo)
                {
                    return true;
                }
            }

            return false;
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Gets if the currently running application is a unit test.
        /// </summary>
        /// <returns></returns>
        public static bool IsInUnitTest()
        {
            // The result is computed once per process and cached, including a false result.
            if (!isUnitTest.HasValue)
            {
                var testFrameworkNames = new HashSet<string> { "Microsoft.VisualStudio.TestTools.UnitTesting" };

                isUnitTest = false;
                foreach (var frame in new StackTrace().GetFrames())
                {
                    // A frame counts when its declaring type carries any attribute from the listed
                    // test framework namespace; a frame with no declaring type does not count.
                    if (frame.GetMethod()?.DeclaringType?.GetCustomAttributes(false).Any(
                        e => testFrameworkNames.Any(frm => e.GetType().FullName.Contains(frm))) == true)
                    {
                        isUnitTest = true;
                        break;
                    }
                }
            }

            return isUnitTest.Value;
        }

        /// <summary>
        /// Returns True if the current application has a console input stream.
        /// </summary>
        /// <returns></returns>
        public static bool IsConsoleApp()
        {
            if (!isConsoleAppValue.HasValue)
            {
                // With no console attached, OpenStandardInput returns Stream.Null; the answer is
                // cached after the first call.
                isConsoleAppValue = !ReferenceEquals(Console.OpenStandardInput(1), Stream.Null);
            }

            return isConsoleAppValue.Value;
        }

        /// <summary>
        /// Halts the current thread for a time period.
        /// </summary>
        /// <param name="microseconds">microsecond period.</param>
        public static void Sleep(ulong microseconds)
        {
            // Spins the CPU instead of yielding, so timing is finer than Thread.Sleep but a core
            // stays busy for the whole wait. Zero returns at once.
            ulong totalMicroseconds = 0;
            Stopwatch stopwatch = Stopwatch.StartNew();
            while (totalMicroseconds < microseconds)
            {
                totalMicroseconds = Convert.ToUInt64((stopwatch.ElapsedTicks * MicrosecondsPerTick));
            }

            stopwatch.Stop();
        }

        #endregion
    }

    #endregion Class ThreadUtils
}
