// Stands in for the Interop Forms Toolkit runtime (Microsoft.InteropFormTools): the attribute that marks events
// for the VB6 host and the COM registration helpers a control's ComRegisterFunction calls.
using System;
using Microsoft.Win32;

namespace Microsoft.InteropFormTools
{
    /// <summary>Marks an event that the host program receives.</summary>
    [AttributeUsage(AttributeTargets.Event, AllowMultiple = false)]
    public sealed class InteropFormEventAttribute : Attribute { }

    /// <summary>Writes and removes the registry keys that make a COM-visible control usable as an ActiveX control.</summary>
    public static class ComRegistration
    {
        private static string ClsidKey(Type t) => @"CLSID\" + t.GUID.ToString("B").ToUpperInvariant();

        public static void RegisterControl(Type t)
        {
            using (var key = Registry.ClassesRoot.CreateSubKey(ClsidKey(t)))
            {
                key.CreateSubKey("Control")?.Close();
                using (var misc = key.CreateSubKey("MiscStatus")) misc.SetValue("", "0");
            }
        }

        public static void UnregisterControl(Type t)
        {
            using (var key = Registry.ClassesRoot.OpenSubKey(ClsidKey(t), true))
            {
                if (key == null) return;
                foreach (var name in new[] { "Control", "MiscStatus" })
                    key.DeleteSubKeyTree(name, false);
            }
        }
    }
}
