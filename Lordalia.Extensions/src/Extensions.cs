using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading;

namespace Lordalia.Extensions
{
    public static class CultureExtensions
    {
        /// <summary>
        /// Sets the given culture as current culture until the returned object is disposed
        /// </summary>
        public static IDisposable AsCurrent(this CultureInfo culture)
        {
            return new CultureRunner(culture);
        }

        private class CultureRunner : IDisposable
        {
            private CultureInfo _previousCulture;

            public CultureRunner(CultureInfo culture)
            {
                // The previous culture is captured before switching, so Dispose restores it.
                // Disposing on another thread would set that thread's culture instead.
                _previousCulture = Thread.CurrentThread.CurrentCulture;
                Thread.CurrentThread.CurrentCulture = culture;
            }

            public void Dispose()
            {
                Dispose(true);
                GC.SuppressFinalize(this);
            }

            protected virtual void Dispose(bool disposing)
            {
                if (disposing)
                {
                    Thread.CurrentThread.CurrentCulture = _previousCulture;
                }
            }
        }
    }

    public static class E3DatastructureExtensions
    {
        /// <summary>
        /// Converts any array of dynamic to an Integer-List
        /// </summary>
        public static List<int> ToIntegerList(this IEnumerable<object> array)
        {
            var integers = new List<int>();
            foreach (var item in array)
            {
                if (item != null)
                {
                    // A null entry is skipped, so the list can be shorter than the array. A boxed
                    // non-int value, even a long or short, throws InvalidCastException because
                    // unboxing needs the exact type.
                    integers.Add((int) item);
                }
            }
            
            return integers;
        }
        
        /// <summary>
        /// Converts a System.Array containing values of type Int32 into an Integer-List
        /// </summary>
        public static List<int> ToIntegerList(this Array array)
        {
            var integers = new List<int>();
            foreach (var item in array)
            {
                if (item != null)
                {
                    // Nulls are skipped and non-Int32 elements throw on unboxing.
                    // Multi-dimensional arrays are flattened in enumeration order.
                    integers.Add((int) item);
                }
            }

            return integers;
        }

        /// <summary>
        /// Converts any List of int to a dynamic[i] for using with E3.series APIs
        /// </summary>
        public static object[] ToE3Array(this IEnumerable<int> enumerable)
        {
            // avoid issues with multiple enumeration
            var integers = enumerable as List<int> ?? enumerable.ToList();

            // Slot 0 stays null and values start at index 1, because the interface expects
            // one-based arrays. For example, { 7, 9 } becomes { null, 7, 9 } with length 3, and an
            // empty input gives a one-element array holding only null.
            var e3array = new object[integers.Count + 1];
            for (int i = 0; i < integers.Count; i++)
            {
                e3array[i + 1] = integers[i];
            }

            return e3array;
        }
    }
}
