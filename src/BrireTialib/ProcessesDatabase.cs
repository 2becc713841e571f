/*
 * Holds built-in tables of process names paired with a priority class, in four groups, and builds
 * lookup tables keyed by the upper-cased name. The first constructor call writes the library
 * version to the registry and fills four static Hashtables from the instance arrays. Later
 * constructions only rewrite the registry value, so every instance shares the lookups built the
 * first time. Properties expose each array, its lookup and the version strings, and each read
 * writes a trace line. A name matches a lookup only in upper case, and the value read back is a
 * boxed ProcessPriorityClass.
 */
using System;
using System.Diagnostics;
using System.Collections;
using GalteTec;

namespace BrireTialib
{
    /// <summary>
    /// Every instance shares the four static lookups, while each instance has its own copy of the
    /// arrays.
    /// </summary>
    public class ProcessesDatabase
    {

        /// <summary>
        /// Kept as a string so LibVersion can return it unchanged. The constructor converts it with
        /// Convert.ToUInt32, so "00003" is stored as the number 3 and the leading zeros are lost.
        /// It must stay a decimal digit string that fits in a UInt32, or every construction throws
        /// FormatException or OverflowException.
        /// </summary>
        public const string LIBVERSION = "00003";
        /// <summary>
        /// Registry value name that the constructor writes the converted version number under.
        /// </summary>
        public const string KEY_LIBVERSION = "LibVersion";


        /// <summary>
        /// StructureVersion and StructureLevel return these two constants as they are, and nothing
        /// else in this class reads them.
        /// </summary>
        private const string m_StructureVersion = "100";
        private const string m_StructureLevel = "100";

        /// <summary>
        /// One table entry: a process name and the priority class paired with it. Because it is a
        /// struct, the foreach loops in the constructor work on copies, so nothing they do could
        /// change the arrays.
        /// </summary>
        public struct sProcCfg
        {
            public string pname;
            public System.Diagnostics.ProcessPriorityClass ppriority;
            public sProcCfg(string pname, System.Diagnostics.ProcessPriorityClass ppriority)
            {
                this.pname = pname;
                this.ppriority = ppriority;
            }
        };


        /// <summary>
        /// An instance field, yet only the copy in the first-constructed instance feeds the static
        /// lookup. Editing this array later, or in any later instance, does not change
        /// m_SystemProcessesNamesHash. Names must stay distinct after ToUpper, because
        /// Hashtable.Add throws ArgumentException on a repeated key.
        /// </summary>
        protected sProcCfg[] m_SystemProcessesNames = new sProcCfg[]
        {
            new sProcCfg("taskmgr", ProcessPriorityClass.High),
            new sProcCfg("smss", ProcessPriorityClass.Normal),
            new sProcCfg("csrss", ProcessPriorityClass.Normal),
            new sProcCfg("services", ProcessPriorityClass.Normal),
            new sProcCfg("lsass", ProcessPriorityClass.Normal),
            new sProcCfg("svchost", ProcessPriorityClass.Normal),
            new sProcCfg("nvsvc32", ProcessPriorityClass.Normal),
            new sProcCfg("tcpsvcs", ProcessPriorityClass.Normal),
            new sProcCfg("spoolsv", ProcessPriorityClass.Normal),
            new sProcCfg("StyleXP", ProcessPriorityClass.Normal)
        };
        /// <summary>
        /// Static and shared by every instance, and null until the first constructor fills it. Keys
        /// are upper-cased names and values are boxed ProcessPriorityClass, so readers must cast
        /// them back.
        /// </summary>
        protected static Hashtable m_SystemProcessesNamesHash;

        /// <summary>
        /// Same layout and rules as the system table. Most entries carry AboveNormal and three
        /// carry Normal. Only the upper-cased form must be unique, so adding a name that differs
        /// from an existing one only in letter case would make the first constructor throw.
        /// </summary>
        protected sProcCfg[] m_GamesProcessesNames = new sProcCfg[]
        {
            new sProcCfg("heroes4", ProcessPriorityClass.AboveNormal),
            new sProcCfg("ds9dw", ProcessPriorityClass.AboveNormal),
            new sProcCfg("farscape", ProcessPriorityClass.AboveNormal),
            new sProcCfg("AVP", ProcessPriorityClass.AboveNormal),
            new sProcCfg("AVP2", ProcessPriorityClass.AboveNormal),
            new sProcCfg("PrimalHunt", ProcessPriorityClass.AboveNormal),
            new sProcCfg("jk2mp", ProcessPriorityClass.AboveNormal),
            new sProcCfg("jk2sp", ProcessPriorityClass.AboveNormal),
            new sProcCfg("stvoyhm", ProcessPriorityClass.AboveNormal),
            new sProcCfg("GhostRecon", ProcessPriorityClass.AboveNormal),
            new sProcCfg("GlobalOps", ProcessPriorityClass.AboveNormal),
            new sProcCfg("MOHAA", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Renegade", ProcessPriorityClass.AboveNormal),
            new sProcCfg("RenegadeDemo", ProcessPriorityClass.AboveNormal),
            new sProcCfg("SoF2MP", ProcessPriorityClass.AboveNormal),
            new sProcCfg("War3", ProcessPriorityClass.AboveNormal),
            new sProcCfg("quake3", ProcessPriorityClass.AboveNormal),
            new sProcCfg("3DMark2001SE", ProcessPriorityClass.AboveNormal),
            new sProcCfg("PCMark2002", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Empires", ProcessPriorityClass.AboveNormal),
            new sProcCfg("age2_x1", ProcessPriorityClass.AboveNormal),
            new sProcCfg("aow", ProcessPriorityClass.AboveNormal),
            new sProcCfg("aow2", ProcessPriorityClass.AboveNormal),
            new sProcCfg("aqua", ProcessPriorityClass.AboveNormal),
            new sProcCfg("runblack", ProcessPriorityClass.AboveNormal),
            new sProcCfg("CreatureIsle", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Britney", ProcessPriorityClass.AboveNormal),
            new sProcCfg("C4", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Game", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Crazy_Taxi_PC", ProcessPriorityClass.AboveNormal),
            new sProcCfg("DungeonSiege", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Play", ProcessPriorityClass.AboveNormal),
            new sProcCfg("dftfd", ProcessPriorityClass.AboveNormal),
            new sProcCfg("dflw", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Deer Hunter 5", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Empire Earth", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Icewind Dale II", ProcessPriorityClass.AboveNormal),
            new sProcCfg("NWMAIN", ProcessPriorityClass.AboveNormal),
            new sProcCfg("homeworld", ProcessPriorityClass.AboveNormal),
            new sProcCfg("cataclysm", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Myth3", ProcessPriorityClass.AboveNormal),
            new sProcCfg("M3", ProcessPriorityClass.AboveNormal),
            new sProcCfg("MobileForces", ProcessPriorityClass.AboveNormal),
            new sProcCfg("lithtech", ProcessPriorityClass.AboveNormal),
            new sProcCfg("midtown2", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Medieval_TW", ProcessPriorityClass.AboveNormal),
            new sProcCfg("MW4", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Launch", ProcessPriorityClass.AboveNormal),
            new sProcCfg("NOLF", ProcessPriorityClass.AboveNormal),
            new sProcCfg("NHL2002", ProcessPriorityClass.AboveNormal),
            new sProcCfg("OperationFlashpoint", ProcessPriorityClass.AboveNormal),
            new sProcCfg("WolfSP", ProcessPriorityClass.AboveNormal),
            new sProcCfg("WolfMP", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Yuri", ProcessPriorityClass.AboveNormal),
            new sProcCfg("RA2", ProcessPriorityClass.AboveNormal),
            new sProcCfg("RougeSpear", ProcessPriorityClass.AboveNormal),
            new sProcCfg("sloader", ProcessPriorityClass.AboveNormal),
            new sProcCfg("starfighter", ProcessPriorityClass.AboveNormal),
            new sProcCfg("gcgrogue", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Battlegrounds", ProcessPriorityClass.AboveNormal),
            new sProcCfg("stbc", ProcessPriorityClass.AboveNormal),
            new sProcCfg("Armada2", ProcessPriorityClass.AboveNormal),
            new sProcCfg("SOF", ProcessPriorityClass.AboveNormal),
            new sProcCfg("SOF2", ProcessPriorityClass.AboveNormal),
            new sProcCfg("sims", ProcessPriorityClass.AboveNormal),
            new sProcCfg("PCTomb5", ProcessPriorityClass.AboveNormal),
            new sProcCfg("UnrealTournament", ProcessPriorityClass.AboveNormal),
            new sProcCfg("ArmyOps", ProcessPriorityClass.Normal),
            new sProcCfg("BHDDEMO", ProcessPriorityClass.AboveNormal),
            new sProcCfg("bhddemol", ProcessPriorityClass.AboveNormal),
            new sProcCfg("BF1942", ProcessPriorityClass.Normal),
            new sProcCfg("BF1942Demo", ProcessPriorityClass.Normal),
            new sProcCfg("ut2003", ProcessPriorityClass.AboveNormal)
        };
        /// <summary>
        /// Built once from the games array, with the same key and value form as the system lookup.
        /// </summary>
        protected static Hashtable m_GamesProcHash;

        /// <summary>
        /// Media entries carry either High or AboveNormal, and the same uniqueness rule applies.
        /// </summary>
        protected sProcCfg[] m_MediaProcessesNames = new sProcCfg[]
        {
            new sProcCfg("winamp", ProcessPriorityClass.High),
            new sProcCfg("studio", ProcessPriorityClass.High),
            new sProcCfg("Sonique", ProcessPriorityClass.AboveNormal),
            new sProcCfg("wmplayer", ProcessPriorityClass.AboveNormal),
            new sProcCfg("mplayer2", ProcessPriorityClass.AboveNormal),
            new sProcCfg("bplay", ProcessPriorityClass.AboveNormal),
            new sProcCfg("realplay", ProcessPriorityClass.AboveNormal),
            new sProcCfg("PowerDivxNG", ProcessPriorityClass.AboveNormal),
            new sProcCfg("MpgPlayer", ProcessPriorityClass.AboveNormal),
            new sProcCfg("MDVDP", ProcessPriorityClass.AboveNormal),
            new sProcCfg("player", ProcessPriorityClass.AboveNormal),
            new sProcCfg("QuickTimePlayer", ProcessPriorityClass.AboveNormal),
            new sProcCfg("zplayer", ProcessPriorityClass.AboveNormal),
            new sProcCfg("DivX Player 2.0 Alpha", ProcessPriorityClass.AboveNormal),
            new sProcCfg("WinDVD", ProcessPriorityClass.AboveNormal),
            new sProcCfg("PowerDVD", ProcessPriorityClass.AboveNormal),
            new sProcCfg("CloneCD", ProcessPriorityClass.High),
            new sProcCfg("nero", ProcessPriorityClass.High),
            new sProcCfg("Cdrwin", ProcessPriorityClass.High),
            new sProcCfg("WinDVR", ProcessPriorityClass.AboveNormal),
            new sProcCfg("PVCR", ProcessPriorityClass.AboveNormal),
            new sProcCfg("ATV2000", ProcessPriorityClass.AboveNormal),
            new sProcCfg("iuVCR", ProcessPriorityClass.AboveNormal),
            new sProcCfg("BMP", ProcessPriorityClass.AboveNormal)
        };
        /// <summary>
        /// Built once from the media array by the first constructor.
        /// </summary>
        protected static Hashtable m_MediaProcHash;

        /// <summary>
        /// Every entry here is BelowNormal, unlike the other groups, which use Normal or higher.
        /// </summary>
        protected sProcCfg[] m_AppsProcessesNames = new sProcCfg[]
        {
            new sProcCfg("explorer", ProcessPriorityClass.BelowNormal),
            new sProcCfg("encoder", ProcessPriorityClass.BelowNormal),
            new sProcCfg("VirtualDub", ProcessPriorityClass.BelowNormal),
            new sProcCfg("Nandub", ProcessPriorityClass.BelowNormal),
            new sProcCfg("SETI@home", ProcessPriorityClass.BelowNormal),
            new sProcCfg("gdonkey", ProcessPriorityClass.BelowNormal),
            new sProcCfg("overnet", ProcessPriorityClass.BelowNormal),
            new sProcCfg("Kazaa", ProcessPriorityClass.BelowNormal),
            new sProcCfg("WinRAR", ProcessPriorityClass.BelowNormal),
            new sProcCfg("winace", ProcessPriorityClass.BelowNormal),
            new sProcCfg("winzip", ProcessPriorityClass.BelowNormal),
            new sProcCfg("ICQ", ProcessPriorityClass.BelowNormal),
            new sProcCfg("MsMsgs", ProcessPriorityClass.BelowNormal),
            new sProcCfg("trillian", ProcessPriorityClass.BelowNormal),
            new sProcCfg("aim", ProcessPriorityClass.BelowNormal),
            new sProcCfg("netscp", ProcessPriorityClass.BelowNormal),
            new sProcCfg("OUTLOOK", ProcessPriorityClass.BelowNormal),
            new sProcCfg("msimn", ProcessPriorityClass.BelowNormal),
            new sProcCfg("nlnotes", ProcessPriorityClass.BelowNormal),
            new sProcCfg("ntaskldr", ProcessPriorityClass.BelowNormal),
            new sProcCfg("navapsvc", ProcessPriorityClass.BelowNormal),
            new sProcCfg("navapw32", ProcessPriorityClass.BelowNormal)
        };
        /// <summary>
        /// Built once from the apps array by the first constructor.
        /// </summary>
        protected static Hashtable m_AppsProcHash;

        /// <summary>
        /// Unlike the other groups, it has no initializer and no static lookup, so it stays null
        /// unless a derived class assigns it.
        /// </summary>
        protected sProcCfg[] m_UserdProcessesNames;

        /// <summary>
        /// The steps run in a fixed order: trace, then the registry write, then the one-time build
        /// of the lookups guarded by the static flag.
        /// </summary>
        public ProcessesDatabase()
        {
            Trace.WriteLine(string.Format("[{0}] {1}::{1}()", "", "ProcessesDatabase"));

            // Runs on every construction, not just the first, so each new instance rewrites the
            // same value, which is 3 for LIBVERSION "00003". If this conversion or write throws on
            // the first construction, the flag is still true and the next construction tries the
            // build again.
            new RegUtils().RegSetKeyValue("Software\\XtraToolZ\\BrireTia", KEY_LIBVERSION, System.Convert.ToUInt32(LIBVERSION));

            // Because the flag is static, the block below runs once per application domain,
            // whichever instance gets there first.
            if (m_b1ST == true)
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{1}() - {2}", "", "ProcessesDatabase", "m_b1ST"));

                // Cleared before the tables are filled, so every later construction skips straight
                // past this block.
                m_b1ST = false;

                // System Processes
                m_SystemProcessesNamesHash = new Hashtable();
                m_SystemProcessesNamesHash.Clear();
                foreach (sProcCfg ProcCfg in m_SystemProcessesNames)
                {
                    // Example: "taskmgr" is stored as key "TASKMGR" with value
                    // ProcessPriorityClass.High. ToUpper uses the current culture, so a lookup
                    // name must be upper-cased the same way to match.
                    m_SystemProcessesNamesHash.Add(ProcCfg.pname.ToUpper(), ProcCfg.ppriority);
                }

                // Games Processes
                m_GamesProcHash = new Hashtable();
                m_GamesProcHash.Clear();
                foreach (sProcCfg ProcCfg in m_GamesProcessesNames)
                {
                    // Same conversion for games, so "quake3" becomes "QUAKE3" mapped to
                    // AboveNormal.
                    m_GamesProcHash.Add(ProcCfg.pname.ToUpper(), ProcCfg.ppriority);
                }

                // Media Processes
                m_MediaProcHash = new Hashtable();
                m_MediaProcHash.Clear();
                foreach (sProcCfg ProcCfg in m_MediaProcessesNames)
                {
                    // Example: "winamp" becomes "WINAMP" mapped to High, while "wmplayer" becomes
                    // "WMPLAYER" mapped to AboveNormal.
                    m_MediaProcHash.Add(ProcCfg.pname.ToUpper(), ProcCfg.ppriority);
                }

                // Apps Processes
                m_AppsProcHash = new Hashtable();
                m_AppsProcHash.Clear();
                foreach (sProcCfg ProcCfg in m_AppsProcessesNames)
                {
                    // Last table built; once this loop ends, all four static lookups are filled.
                    m_AppsProcHash.Add(ProcCfg.pname.ToUpper(), ProcCfg.ppriority);
                }
            }
        }

        /// <summary>
        /// Returns the constant string "00003" as written, not the number 3 stored in the registry.
        /// </summary>
        public string LibVersion
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "UpdateVersion"));
                return ProcessesDatabase.LIBVERSION;
            }
        }


        /// <summary>
        /// Returns the fixed string "100".
        /// </summary>
        public string StructureVersion
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "StructureVersion"));
                return ProcessesDatabase.m_StructureVersion;
            }
        }

        /// <summary>
        /// Returns the fixed string "100", the same value as StructureVersion.
        /// </summary>
        public string StructureLevel
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "StructureLevel"));
                return ProcessesDatabase.m_StructureLevel;
            }
        }

        /// <summary>
        /// Returns the instance's array itself, not a copy. Changing an element through it alters
        /// this instance's table but not the static lookup that was already built.
        /// </summary>
        public sProcCfg[] SystemProcessesNames
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "SystemProcessesNames"));
                return m_SystemProcessesNames;
            }
        }
        /// <summary>
        /// Returns the shared static table, so any change made through it is seen by every
        /// instance. It is filled once some constructor has finished the build block.
        /// </summary>
        public Hashtable SystemProcessesNamesHash
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "SystemProcessesNamesHash"));
                return m_SystemProcessesNamesHash;
            }
        }

        /// <summary>
        /// Returns this instance's games array by reference.
        /// </summary>
        public sProcCfg[] GamesProcessesNames
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "MonitoredProcessesNames"));
                return m_GamesProcessesNames;
            }
        }
        /// <summary>
        /// Returns the shared games lookup, whose keys are in upper case.
        /// </summary>
        public Hashtable GamesProcHash
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "MonitoredProcessesNamesHash"));
                return m_GamesProcHash;
            }
        }

        /// <summary>
        /// Returns this instance's media array by reference.
        /// </summary>
        public sProcCfg[] MediaProcessesNames
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "MonitoredProcessesNames"));
                return m_MediaProcessesNames;
            }
        }
        /// <summary>
        /// Returns the shared media lookup, whose keys are in upper case.
        /// </summary>
        public Hashtable MediaProcHash
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "MonitoredProcessesNamesHash"));
                return m_MediaProcHash;
            }
        }

        /// <summary>
        /// Returns this instance's apps array by reference.
        /// </summary>
        public sProcCfg[] AppsProcessesNames
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "MonitoredProcessesNames"));
                return m_AppsProcessesNames;
            }
        }
        /// <summary>
        /// Returns the shared apps lookup, whose keys are in upper case.
        /// </summary>
        public Hashtable AppsProcHash
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "MonitoredProcessesNamesHash"));
                return m_AppsProcHash;
            }
        }

        /// <summary>
        /// Returns m_UserdProcessesNames as it stands, which may be null.
        /// </summary>
        public sProcCfg[] UserProcessesNames
        {
            get
            {
                Trace.WriteLine(string.Format("[{0}] {1}::{2}->get()", "", "ProcessesDatabase", "UserProcessesNames"));
                return m_UserdProcessesNames;
            }
        }

        /// <summary>
        /// Only writes a trace line and returns true. The argument is never read, and no array or
        /// lookup changes.
        /// </summary>
        public bool UpdateUserProcess(sProcCfg ProcCfg)
        {
            Trace.WriteLine(string.Format("[{0}] {1}::{2}()", "", "ProcessesDatabase", "UpdateUserProcess"));

            return true;
        }

        /// <summary>
        /// Although declared last, it is set to true before any constructor runs, because static
        /// field initializers run first. The constructor sets it to false on its first pass.
        /// </summary>
        private static bool m_b1ST = true;

    }
}
