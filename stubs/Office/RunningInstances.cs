// Stand-in for the system's table of running Office programs (what GetObject(, "Word.Application")
// attaches to), and for VB's GetObject itself, which cannot find a running host here.
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.Office.Core
{
    /// <summary>Running stand-in hosts by class name (e.g. "Word.Application"); the first one registered wins.</summary>
    public static class RunningInstances
    {
        private static readonly List<KeyValuePair<string, object>> _running = new List<KeyValuePair<string, object>>();

        public static void Register(string className, object instance)
        {
            lock (_running) _running.Add(new KeyValuePair<string, object>(className, instance));
        }

        public static void Revoke(object instance)
        {
            lock (_running) _running.RemoveAll(p => ReferenceEquals(p.Value, instance));
        }

        public static object Find(string className)
        {
            lock (_running)
                foreach (KeyValuePair<string, object> p in _running)
                    if (string.Equals(p.Key, className, StringComparison.OrdinalIgnoreCase)) return p.Value;
            return null;
        }
    }
}

/// <summary>
/// Global-namespace module: VB code that references this assembly and calls GetObject binds here
/// before Microsoft.VisualBasic.Interaction.GetObject.
/// </summary>
[StandardModule]
public static class OfficeGetObject
{
    public static object GetObject(string PathName = null, string Class = null)
    {
        if (string.IsNullOrEmpty(PathName) && !string.IsNullOrEmpty(Class))
        {
            object o = Microsoft.Office.Core.RunningInstances.Find(Class);
            if (o != null) return o;
            throw new Exception("Cannot create ActiveX component.");
        }
        return Microsoft.VisualBasic.Interaction.GetObject(PathName, Class);
    }
}
