using System;
using System.Linq;
using Microsoft.Win32;
using System.Diagnostics;

namespace GalteTec
{
    //======================================================
    /// <summary>
    /// Registry Manipulation Functions (HKEY_CURRENT_USER)
    /// </summary>
    public class RegUtils
    {
        //	========================================
        #region CONSTANTS, ENUMS
        public const string HOME_KEY			= @"Software\ObtaVio\BrireTia";
        
        /// <summary>
        /// S_OK, S_FALSE and E_FAIL are not returned by any method here; the methods report through
        /// bool or null instead.
        /// </summary>
        public const int S_OK       =  1;
        public const int S_FALSE    =  0;
        public const int E_FAIL     = -1;
        private const string KEY_RUN= @"Software\Microsoft\Windows\CurrentVersion\Run";
        #endregion CONSTANTS

        //==========================================================
        #region CONSTRUCTORS
        public RegUtils (){
            Trace.WriteLine("[] RegUtils::GalteTec()");
        }
        #endregion CONSTRUCTORS

        //	========================================================
        #region RegGetKeyValue()
        //============================================================
        // Name:			RegGetKeyValue()
        //
        // Parameters:		Sub-key (relative to HKEY_CURRENT_USER) and value name
        //
        // Description:		Read from Current User Registry HKEY_CURRENT_USER -> strSubKey
        //
        // Returns:         return the value from the key, null on error
        //
        public object RegGetKeyValue(string strSubKey, string strValKey){
            try {
                // Trace output includes the sub-key and value names, not the values read or
                // written.
                Trace.WriteLine("[] RegUtils::RegGetKeyValue(\"" + strSubKey + "\", \"" + strValKey  + "\")");
                Microsoft.Win32.RegistryKey key;
                Object value;
                //
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSubKey);
                // A missing sub-key makes OpenSubKey return null, and the dereference here throws;
                // the catch turns that into the same null result as a missing value, so callers
                // cannot tell the two apart.
                // The key is closed also when GetValue throws.
                using (key) {
                    value = key.GetValue(strValKey);
                }
                return value;
            }
            catch (Exception ex)
            {
                // The full exception text is traced because the caller only ever receives null.
                Trace.WriteLine("[] RegUtils::RegGetKeyValue() - ERROR : Regkey.??? ->" + ex.ToString());
                return null;
            }
        }
        #endregion RegGetKeyValue()      

        //	========================================================
        #region RegSetKeyValue()
        //============================================================
        // Name:			RegSetKeyValue()
        // Parameters:		string strSubKey, string strValKey, Object objVal
        //
        // Description:		Write to Current User Registry HKEY_CURRENT_USER -> strSubKey
        //
        // Returns:         true if successful
        public bool RegSetKeyValue(string strSubKey, string strValKey, Object objVal){
            try {
                Trace.WriteLine("[] RegUtils::RegSetKeyValue(\"" + strSubKey + "\", \"" + strValKey + "\")");
                Microsoft.Win32.RegistryKey key;
                // OpenSubKey does not create the key, so writing under a sub-key that does not yet
                // exist yields null here and the method returns false instead of creating it.
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSubKey, true);
                // The key is closed also when SetValue throws.
                using (key) {
                    key.SetValue(strValKey, objVal);
                }
                return true;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("[] RegUtils::RegSetKeyValue() - ERROR : Regkey.??? ->" + ex.ToString());
                return false;
            }
        }
        #endregion RegSetKeyValue()

        //	========================================================
        #region RegGetRunStatus()
        //============================================================
        // Name:			RegGetRunStatus()
        // Parameters:		string strAppName
        //
        // Description:		Query the Run key for an entry of the application
        //
        // Returns:         true if the application has a string entry in the Run key
        public bool RegGetRunStatus(string strAppName) {
            try {
                Trace.WriteLine("[] RegUtils::RegGetRunStatus(\"" + strAppName + "\")");
                Microsoft.Win32.RegistryKey regKey;
                Object objValKey;
                //
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KEY_RUN);
                // The cast throws InvalidCastException when the entry exists but is not a string
                // (for example a DWORD), so a non-string entry reports false through the catch,
                // not true.
                using (regKey) {
                    objValKey = (string)regKey.GetValue(strAppName);
                }
                if (objValKey == null){
                    return false;
                } else {
                    return true;
                }
            }
            catch (Exception ex) {
                Trace.WriteLine("[] RegUtils::RegGetRunStatus() - ERROR : Regkey.??? ->" + ex.ToString());
                return false;
            }
        }   //RegGetRunStatus
        #endregion RegGetRunStatus()

        //	========================================================
        #region RegSetRunStatus()
        //============================================================
        // Name:			RegSetRunStatus()
        // Parameters:		string strAppName, string strAppFile
        //
        // Description:		Write the application to the Run key, or remove it when strAppFile is empty
        //
        // Returns:         true if successful
        public bool RegSetRunStatus(string strAppName, string strAppFile){
            try {
                Trace.WriteLine("[] RegUtils::RegSetRunStatus(\"" + strAppName + "\", \"" + strAppFile + "\")");
                Microsoft.Win32.RegistryKey key;
                // Opened writable so the entry can be set or deleted; if the Run key is missing,
                // OpenSubKey returns null and the call fails into the catch with false.
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KEY_RUN, true);
                // Only the exact empty string removes the entry; a null strAppFile takes the write
                // branch, where SetValue rejects null and the call returns false.
                // The key is closed also when DeleteValue or SetValue throws.
                using (key) {
                    if(strAppFile == "") {
                        Trace.WriteLine("[] RegUtils::RegSetRunStatus() - deleting sub-key");
                        // DeleteValue(name) throws when the entry does not exist, so turning off an
                        // entry that is already absent returns false rather than true.
                        key.DeleteValue(strAppName);
                    } else {
                        Trace.WriteLine("[] RegUtils::RegSetRunStatus() - writing sub-key");
                        key.SetValue(strAppName, strAppFile);
                    }
                }
                return true;
            }
            catch (Exception ex) {
                Trace.WriteLine("[] RegUtils::RegSetRunStatus() - ERROR : Regkey.??? ->" + ex.ToString());
                return false;
            }
        }   //RegSetRunStatus
        #endregion RegSetRunStatus()
    }   //RegUtils
}
