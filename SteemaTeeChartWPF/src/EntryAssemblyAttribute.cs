/*
 * Returns the application's entry assembly. When the runtime reports none, it falls back to loaded
 * assemblies that carry this attribute.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

namespace Steema.TeeChart.WPF
{
    [AttributeUsage(AttributeTargets.Assembly)]
    public sealed class EntryAssemblyAttribute : Attribute
    {
        public static Assembly GetEntryAssembly()
        {
            Assembly entry = Assembly.GetEntryAssembly();

            if (entry == null)
                entry = GetEntryAssemblyFallBack();

            return entry;
        }

        private static Assembly GetEntryAssemblyFallBack()
        {
            Assembly[] asms = AppDomain.CurrentDomain.GetAssemblies();

            List<Assembly> entryMatches = new List<Assembly>();

            foreach(Assembly asm in asms)
            {
                object[] attMatches = asm.GetCustomAttributes(typeof(EntryAssemblyAttribute), false);
                if (attMatches.Length > 0)
                    entryMatches.Add(asm);
            }

            // If several loaded assemblies carry the attribute, the first in AppDomain order is
            // returned. If none do, null comes back and callers must handle it.
            if (entryMatches.Count > 0)
                return entryMatches[0];

            return null;
        }
    }
}
