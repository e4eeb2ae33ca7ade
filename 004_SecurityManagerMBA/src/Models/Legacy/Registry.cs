/*
 * Static helpers that test, read, write, enumerate and delete registry keys and values, opening
 * every hive through the 64-bit registry view. Callers choose a hive with RootNode, which
 * RootNodeFromString can produce from a full HKEY_ name; each method maps it to a hive in its own
 * switch. Most methods swallow errors from the value or delete operation and report failure as
 * false, null, an empty list or a supplied default. IsX64 queries the process's WOW64 state once
 * and caches it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.Windows;
using System.Diagnostics;
using System.Drawing;

namespace SecurityManager.MBA.Models.Legacy
{
    public class Registry
    {
        /// <summary>
        /// Nothing is what RootNodeFromString returns for an unknown name. No switch below has a
        /// case for it, so the key stays null and lookups, writes and deletes do nothing.
        /// </summary>
        public enum RootNode
        {
            Nothing, LocalMachine, CurrentUser, CurrentConfig, ClassesRoot
        }

        /// <summary>
        /// Static cache for IsX64: m_IsFirst is cleared on the first query, and m_IsWow64 holds its
        /// answer for every later call.
        /// </summary>
        private static bool m_IsFirst = true;
        private static bool m_IsWow64 = false;

        /// <summary>
        /// Win32 IsWow64Process returns false when the call fails. On success it writes into
        /// isWow64 whether the process is a 32-bit one running under WOW64 on 64-bit Windows.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true, CallingConvention = CallingConvention.StdCall)]
        [return: MarshalAs(UnmanagedType.Bool)]
        private static extern bool IsWow64Process([In] IntPtr handle, ref bool isWow64);

        /// <summary>
        /// Reports whether the key can be opened for reading under the chosen hive: an opened key
        /// is disposed and true is returned, while a null from OpenSubKey gives false. For
        /// CurrentUser and LocalMachine, a null first result triggers a second OpenSubKey with the
        /// FixKey name. Exceptions from OpenSubKey, such as a denied read, are not caught and reach
        /// the caller.
        /// </summary>
        public static bool RegKeyExists(RootNode Root, string KeyName)
        {
            string sNewValue = KeyName;
            string sAlternate = FixKey(sNewValue);
            RegistryKey rk = null;   //<--NOT in using statment!  We don't want to close what we didn't open..

            //Select the key to change
            switch (Root)
            {
                case RootNode.ClassesRoot:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64);
                    rk = rk.OpenSubKey(sNewValue);
                    break;
                case RootNode.CurrentConfig:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64);
                    rk = rk.OpenSubKey(sNewValue);
                    break;
                case RootNode.CurrentUser:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
                    rk = rk.OpenSubKey(sNewValue);
                    if (rk == null)
                    {
                        rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
                        rk = rk.OpenSubKey(sAlternate);
                    }
                    break;
                case RootNode.LocalMachine:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64);
                    rk = rk.OpenSubKey(sNewValue);
                    if (rk == null)
                    {
                        rk = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64);
                        rk = rk.OpenSubKey(sAlternate);
                    }
                    break;
            }
            if (rk != null)
            {
                rk.Dispose();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Probes write access by creating Software\AdminTest under the hive and deleting it again;
        /// any exception, such as access denied, turns into false. The probe key's name is fixed,
        /// so if the key already exists it is reused and then removed.
        /// </summary>
        public static bool CanWriteKeys(RootNode Root)
        {
            try
            {
                //Select the key to change
                switch (Root)
                {
                    case RootNode.ClassesRoot:
                        // DeleteSubKey throws if AdminTest has subkeys of its own, which also
                        // makes the probe return false.
                        RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64).CreateSubKey("Software\\AdminTest").Dispose();
                        RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64).DeleteSubKey("Software\\AdminTest");
                        break;
                    case RootNode.CurrentConfig:
                        RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64).CreateSubKey("Software\\AdminTest").Dispose();
                        RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64).DeleteSubKey("Software\\AdminTest");
                        break;
                    case RootNode.CurrentUser:
                        RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).CreateSubKey("Software\\AdminTest").Dispose();
                        RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).DeleteSubKey("Software\\AdminTest");
                        break;
                    case RootNode.LocalMachine:
                        RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).CreateSubKey("Software\\AdminTest").Dispose();
                        RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).DeleteSubKey("Software\\AdminTest");
                        break;
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Returns the WOW64 flag of the current process, not the OS bitness. It is true for a
        /// 32-bit process on 64-bit Windows, and false for a native 64-bit process and for any
        /// process on 32-bit Windows.
        /// </summary>
        public static bool IsX64
        {
            get
            {
                // m_IsFirst is cleared before the query, so later reads return the cached flag
                // without calling the API again, even after a failed query.
                if (m_IsFirst)
                {
                    m_IsFirst = false;
                    Process cur = Process.GetCurrentProcess();

                    if (!IsWow64Process(cur.Handle, ref m_IsWow64))
                    {
                        // A failed call shows an error message box captioned with the WinForms
                        // product name and caches false.
                        MessageBox.Show("Failed to Run IsWow64Process API call", System.Windows.Forms.Application.ProductName, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Hand);
                        m_IsWow64 = false;
                    }
                    cur.Dispose();
                }
                return m_IsWow64;
            }

        }

        /// <summary>
        /// Returns KeyName unchanged; the retry and delete paths pass key names through it.
        /// </summary>
        public static string FixKey(string KeyName)
        {
            return KeyName;
        }

        /// <summary>
        /// Gets Array List of subkeys
        /// </summary>
        /// <param name="Root">Root node to search</param>
        /// <param name="KeyName">Name of Key</param>
        public static List<string> GetRegKeys(RootNode Root, string KeyName)
        {
            string sAlternate = FixKey(KeyName);
            RegistryKey rk = null;
            List<string> subs = new List<string>();

            //Select the key to change
            switch (Root)
            {
                case RootNode.ClassesRoot:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
                case RootNode.CurrentConfig:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
                case RootNode.CurrentUser:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
                case RootNode.LocalMachine:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
            }

            // A missing key or RootNode.Nothing leaves rk null and yields the empty list, never
            // null. The names returned are the key's immediate children only.
            if (rk != null)
            {
                foreach (var retval in rk.GetSubKeyNames())
                {
                    subs.Add(retval);
                }
                return subs;

            }
            return subs;
        }


        /// <summary>
        /// Returns default value when requested value or keyname is not found
        /// </summary>
        public static object GetRegValue(RootNode Root, string KeyName, string ValueName, object RetDefault)
        {
            // A null from GetValue stands for a missing key, a missing value or a swallowed read
            // error; each case leads to a second lookup with the FixKey name and then to
            // RetDefault. For example, reading an absent value with RetDefault 0 returns 0. A
            // value that exists is returned as stored, with its registry type: an int for DWORD, a
            // string for REG_SZ.
            RegistryKey rk = null;
            object retval = null; //default is null
            //Select the key to change
            switch (Root)
            {
                case RootNode.ClassesRoot:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
                case RootNode.CurrentConfig:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
                case RootNode.CurrentUser:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
                case RootNode.LocalMachine:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64);
                    rk = rk.OpenSubKey(KeyName);
                    break;
            }

            // OpenSubKey sits outside the try, so a denied open throws to the caller; only
            // GetValue errors are swallowed.
            if (rk != null)
            {
                try
                {
                    retval = rk.GetValue(ValueName);
                }
                catch (Exception) //Proper to have a try/catch, else it will bubble up to user.  This may be ok for something like this.
                {
                }
                finally
                {
                    rk.Dispose();
                    rk = null;
                }
            }
            // The retry runs only when the first read gave null, so a value already found is never
            // replaced by the alternate key's value.
            if (retval == null)
            {
                KeyName = FixKey(KeyName);
                switch (Root)
                {
                    case RootNode.ClassesRoot:
                        rk = RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64);
                        rk = rk.OpenSubKey(KeyName);
                        break;
                    case RootNode.CurrentConfig:
                        rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64);
                        rk = rk.OpenSubKey(KeyName);
                        break;
                    case RootNode.CurrentUser:
                        rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
                        rk = rk.OpenSubKey(KeyName);
                        break;
                    case RootNode.LocalMachine:
                        rk = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64);
                        rk = rk.OpenSubKey(KeyName);
                        break;
                }
                if (rk != null)
                {
                    try
                    {
                        retval = rk.GetValue(ValueName);
                    }
                    catch (Exception) //Proper to have a try/catch, else it will bubble up to user.  This may be ok for something like this.
                    {
                    }
                    finally
                    {
                        rk.Dispose();
                        rk = null;
                    }
                }
            }
            if (retval == null)
                retval = RetDefault;
            return retval;
        }

        /// <summary>
        /// Creates the key when absent (CreateSubKey returns it writable) and stores Value with the
        /// registry type that SetValue infers from its .NET type. A null Value returns before any
        /// key is opened. SetValue errors are swallowed, but CreateSubKey errors such as access
        /// denied reach the caller.
        /// </summary>
        public static void SetRegValue(RootNode Root, string KeyName, string ValueName, object Value)
        {
            if (Value == null)
                return;

            // Bools are stored as ints: Convert.ToInt32 gives 1 for true and 0 for false, so
            // Math.Abs leaves the value unchanged.
            if (Value.GetType().Equals(typeof(bool)))
            {
                Value = Convert.ToInt32(Math.Abs(Convert.ToInt32(Value)));
            }
            // Colors are stored as Win32 COLORREF ints with red in the low byte, e.g. Color.Red
            // becomes 0x000000FF and Color.Blue 0x00FF0000.
            if (Value.GetType().Equals(typeof(System.Drawing.Color)))
            {
                Value = ColorTranslator.ToWin32((System.Drawing.Color)Value);
            }

            RegistryKey rk = null;
            //Select the key to change
            switch (Root)
            {
                case RootNode.ClassesRoot:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64).CreateSubKey(KeyName);
                    break;
                case RootNode.CurrentConfig:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64).CreateSubKey(KeyName);
                    break;
                case RootNode.CurrentUser:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).CreateSubKey(KeyName);
                    break;
                case RootNode.LocalMachine:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).CreateSubKey(KeyName);
                    break;
            }
            //Set the value
            if (rk != null)
            {
                try
                {
                    rk.SetValue(ValueName, Value);
                }
                catch (Exception)
                {
                }
                finally
                {
                    rk.Dispose();
                    rk = null;
                }
            }

        }

        /// <summary>
        /// Walks the tree under RootKey depth first, adding each opened subkey as a read-only
        /// RegistryKey object, parent before its children, so SubKeys holds keys rather than names.
        /// A null SubKeys is replaced by a new ArrayList, which the ref parameter hands back. The
        /// added keys stay open and belong to the caller to dispose.
        /// </summary>
        public static void EnumSubKeyNames(RegistryKey RootKey, ref ArrayList SubKeys)
        {
            string sKeyName = null;
            RegistryKey rkTemp = null;

            if (SubKeys == null)
                SubKeys = new ArrayList();

            foreach (string subkey in RootKey.GetSubKeyNames())
            {
                sKeyName = subkey;
                // OpenSubKey can give null for a key that cannot be opened; that key is skipped.
                rkTemp = RootKey.OpenSubKey(sKeyName);
                if (rkTemp == null)
                    continue;
                SubKeys.Add(rkTemp);
                EnumSubKeyNames(rkTemp, ref SubKeys);
            }
        }

        /// <summary>
        /// Opens the key for writing only if it exists. Errors, including a missing value, are
        /// dropped.
        /// </summary>
        public static void DeleteValue(RootNode Root, string KeyName, string ValueName)
        {
            KeyName = FixKey(KeyName);

            RegistryKey rk = null;

            if (KeyName == null)
                return;

            //Select the key to change
            switch (Root)
            {
                case RootNode.ClassesRoot:
                    // The key is opened writable because DeleteValue throws on a read-only key. An
                    // OpenSubKey failure, such as access denied, happens outside the try and
                    // reaches the caller.
                    rk = RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64).OpenSubKey(KeyName, true);
                    break;
                case RootNode.CurrentConfig:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64).OpenSubKey(KeyName, true);
                    break;
                case RootNode.CurrentUser:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).OpenSubKey(KeyName, true);
                    break;
                case RootNode.LocalMachine:
                    rk = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).OpenSubKey(KeyName, true);
                    break;
            }
            if (rk != null)
            {
                try
                {
                    rk.DeleteValue(ValueName);
                }
                catch (Exception)
                {
                }
                finally
                {
                    rk.Dispose();
                    rk = null;
                }
            }
        }

        /// <summary>
        /// DeleteSubKey throws when the key is missing or still has subkeys; that and any access
        /// error are swallowed, so the caller cannot tell whether the key was removed. A null
        /// KeyName returns before any hive is opened.
        /// </summary>
        public static void DeleteKey(RootNode Root, string KeyName)
        {
            KeyName = FixKey(KeyName);

            if (KeyName == null)
                return;

            try
            {
                //Select the key to change
                switch (Root)
                {
                    case RootNode.ClassesRoot:
                        RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegistryView.Registry64).DeleteSubKey(KeyName);
                        break;
                    case RootNode.CurrentConfig:
                        RegistryKey.OpenBaseKey(RegistryHive.CurrentConfig, RegistryView.Registry64).DeleteSubKey(KeyName);
                        break;
                    case RootNode.CurrentUser:
                        RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).DeleteSubKey(KeyName);
                        break;
                    case RootNode.LocalMachine:
                        RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).DeleteSubKey(KeyName);
                        break;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Matches only the full hive names, ignoring case by upper-casing, e.g.
        /// "hkey_current_user" gives CurrentUser. Abbreviations such as HKCU and any other text
        /// give Nothing, and a null Node throws NullReferenceException.
        /// </summary>
        public static RootNode RootNodeFromString(string Node)
        {
            if (Node.ToUpper() == "HKEY_CLASSES_ROOT")
                return RootNode.ClassesRoot;
            if (Node.ToUpper() == "HKEY_CURRENT_CONFIG")
                return RootNode.CurrentConfig;
            if (Node.ToUpper() == "HKEY_LOCAL_MACHINE")
                return RootNode.LocalMachine;
            if (Node.ToUpper() == "HKEY_CURRENT_USER")
                return RootNode.CurrentUser;

            return RootNode.Nothing;
        }
    }
}
