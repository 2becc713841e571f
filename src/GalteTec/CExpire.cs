using System;
using System.Globalization;
using Microsoft.Win32;
using System.Diagnostics;

namespace GalteTec
{
    //======================================================
    /// <summary>
    /// Trial check (HKEY_CURRENT_USER): the first start records its date in a key named by the
    /// GUID, and every start is counted there; the trial ends after the given days or starts.
    /// </summary>
    public class CExpire
    {
        private const string KEY_ROOT   = @"Software\Classes\CLSID\";
        private const string VAL_STARTS = "Starts";
        private const string DATE_FORMAT = "yyyy-MM-dd";

        private readonly DateTime m_FirstStart;
        private readonly int m_Days;
        private readonly int m_Starts;
        private readonly int m_MaxStarts;

        public CExpire(string strGuid, string strValKey, int nDays, int nMaxStarts)
        {
            Trace.WriteLine("[] CExpire::CExpire(\"" + strGuid + "\")");
            m_Days = nDays;
            m_MaxStarts = nMaxStarts;
            RegistryKey key = Registry.CurrentUser.CreateSubKey(KEY_ROOT + strGuid);
            object recorded = key.GetValue(strValKey);
            if (recorded == null)
            {
                m_FirstStart = DateTime.Today;
                key.SetValue(strValKey, m_FirstStart.ToString(DATE_FORMAT, CultureInfo.InvariantCulture));
            }
            else if (!DateTime.TryParseExact(recorded.ToString(), DATE_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, out m_FirstStart))
            {
                // A date that cannot be read ends the trial rather than starting a new one.
                m_FirstStart = DateTime.MinValue;
            }
            m_Starts = Convert.ToInt32(key.GetValue(VAL_STARTS, 0)) + 1;
            key.SetValue(VAL_STARTS, m_Starts);
            key.Close();
        }

        /// <summary>
        /// Days of the trial left, never below 0; a first-start date later than today counts as none.
        /// </summary>
        public int GetDaysLeft()
        {
            if (m_FirstStart > DateTime.Today)
            {
                return 0;
            }
            double used = (DateTime.Today - m_FirstStart).TotalDays;
            return (int)Math.Max(0, m_Days - used);
        }

        /// <summary>
        /// True once the days or the starts have run out.
        /// </summary>
        public bool HasExpired()
        {
            return GetDaysLeft() == 0 || m_Starts > m_MaxStarts;
        }
    }
}
