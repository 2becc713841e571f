/*
 * Tests for the registry helpers, the trial check and several library classes, all run against one
 * shared registry. The RegUtils tests write to the Config and Run keys, so their steps depend on
 * order within each test. The CExpire tests give each trial a fresh GUID key, so no trial sees
 * another's date or count. The remaining tests pin the results that the native wrappers, the key
 * generator and the process tables are expected to give.
 */
using System;
using System.Diagnostics;
using CallaLio;
using GalteTec;
using Microsoft.Win32;
using Xunit;

// The registry is the one build.sh gives the tests: HOME points at a folder of their own, and the
// installer's stand-in has made the program's keys in it.
public class RegUtilsTests
{
    private const string CONFIG = @"Software\ObtaVio\xtrawarp\Config";

    [Fact]
    public void ASettingWrittenUnderConfigReadsBack()
    {
        RegUtils registry = new RegUtils();
        Assert.True(registry.RegSetKeyValue(CONFIG, "Interval", 3000));
        // SetValue stores an int as a DWORD, so GetValue returns a boxed int, and Equal compares
        // it by value with 3000.
        Assert.Equal(3000, registry.RegGetKeyValue(CONFIG, "Interval"));
    }

    [Fact]
    public void AKeyTheInstallerDidNotMakeIsNeitherWrittenNorRead()
    {
        RegUtils registry = new RegUtils();
        // OpenSubKey does not create the missing key, so the write fails and returns false.
        Assert.False(registry.RegSetKeyValue(@"Software\ObtaVio\missing", "Interval", 1));
        Assert.Null(registry.RegGetKeyValue(@"Software\ObtaVio\missing", "Interval"));
        // A missing value under an existing key gives the same null as a missing key.
        Assert.Null(registry.RegGetKeyValue(CONFIG, "NoSuchValue"));
    }

    [Fact]
    public void TheRunEntryIsWrittenReadAndRemoved()
    {
        RegUtils registry = new RegUtils();
        Assert.True(registry.RegSetRunStatus("xtrawarp", "/opt/BrireTia.exe"));
        Assert.True(registry.RegGetRunStatus("xtrawarp"));
        Assert.True(registry.RegSetRunStatus("xtrawarp", ""));
        // After the delete, GetValue returns null, so the status reads false.
        Assert.False(registry.RegGetRunStatus("xtrawarp"));
        // Removing an entry that is not there fails, as its comment says.
        Assert.False(registry.RegSetRunStatus("xtrawarp", ""));
    }
}

public class CExpireTests
{
    /// <summary>
    /// Backdates the first start by daysAgo and presets the count; the value name and date format
    /// must match what CExpire is given and parses.
    /// </summary>
    private static string NewTrial(int daysAgo, int starts)
    {
        string guid = Guid.NewGuid().ToString("B");
        using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\Classes\CLSID\" + guid))
        {
            key.SetValue("IXServer32", DateTime.Today.AddDays(-daysAgo).ToString("yyyy-MM-dd"));
            key.SetValue("Starts", starts);
        }
        return guid;
    }

    [Fact]
    public void AFirstStartHasTheWholeTrial()
    {
        string guid = Guid.NewGuid().ToString("B");
        // No date is recorded yet, so today is stored, 0 days are used, and all 30 remain.
        CExpire trial = new CExpire(guid, "IXServer32", 30, 200);
        Assert.Equal(30, trial.GetDaysLeft());
        Assert.False(trial.HasExpired());
        // The next start finds the recorded date.
        Assert.Equal(30, new CExpire(guid, "IXServer32", 30, 200).GetDaysLeft());
    }

    [Fact]
    public void TheDaysRunOutAndNeverGoBelowZero()
    {
        // 26 days used of 30 leaves 4; for 31 days, 30 - 31 = -1 is clamped to 0.
        Assert.Equal(4, new CExpire(NewTrial(26, 0), "IXServer32", 30, 200).GetDaysLeft());
        CExpire spent = new CExpire(NewTrial(31, 0), "IXServer32", 30, 200);
        Assert.Equal(0, spent.GetDaysLeft());
        Assert.True(spent.HasExpired());
    }

    [Fact]
    public void TheStartsRunOut()
    {
        // The constructor adds one start: 199 becomes 200, which is not above 200; 200 becomes
        // 201, which has expired.
        Assert.False(new CExpire(NewTrial(0, 199), "IXServer32", 30, 200).HasExpired());
        Assert.True(new CExpire(NewTrial(0, 200), "IXServer32", 30, 200).HasExpired());
    }

    [Fact]
    public void AFutureOrUnreadableDateEndsTheTrial()
    {
        // A negative daysAgo records a date 10 days ahead, which counts as no days left.
        Assert.True(new CExpire(NewTrial(-10, 0), "IXServer32", 30, 200).HasExpired());
        string guid = NewTrial(0, 0);
        // "soon" fails the exact parse, so the first start becomes DateTime.MinValue and the days
        // clamp to 0.
        Registry.CurrentUser.OpenSubKey(@"Software\Classes\CLSID\" + guid, true).SetValue("IXServer32", "soon");
        Assert.True(new CExpire(guid, "IXServer32", 30, 200).HasExpired());
    }
}

public class NativeLibraryTests
{
    [Fact]
    public void RamIsFreedBySizeAndInTheBackground()
    {
        CRam ram = new CRam();
        Assert.True(ram.FreeRamBySize(16, 2));
        ram.SetThreadPriority(CRam.THREAD_PRIORITY_IDLE);
        Assert.True(ram.BeginFreeRamThread());
        // A negative size never reaches the native call.
        Assert.Throws<OverflowException>(() => ram.FreeRamBySize(-1, 1));
    }

    [Fact]
    public void TheCacheIsConfiguredOnlyWhileOpenAndInOrder()
    {
        CCache cache = new CCache();
        // The test expects a refusal before Init, a refusal when the first size exceeds the
        // second, and a refusal on a second Close.
        Assert.False(cache.SetCacheConfig(1024, 4096));
        Assert.True(cache.Init());
        Assert.False(cache.SetCacheConfig(4096, 1024));
        Assert.True(cache.SetCacheConfig(1024, 4096));
        Assert.True(cache.Close());
        Assert.False(cache.Close());
    }
}

public class KeyGenTests
{
    [Fact]
    public void TheKeyIsTheUpperCaseHexMd5OfTheUserId()
    {
        PS_Enc.KeyGen key = new PS_Enc.KeyGen();
        key.generateKey("abc");
        // This is the well-known MD5 digest of "abc", written in upper-case hex.
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", key.outputString());
        Assert.Equal(0, key.Compare("900150983CD24FB0D6963F7D28E17F72"));
        // The comparison is expected to be case-sensitive, so lower-case hex does not match.
        Assert.NotEqual(0, key.Compare("900150983cd24fb0d6963f7d28e17f72"));
    }
}

public class ProcessesDatabaseTests
{
    [Fact]
    public void TheTablesAreLookedUpByUpperCaseNameAndTheVersionIsRecorded()
    {
        BrireTialib.ProcessesDatabase database = new BrireTialib.ProcessesDatabase();
        Assert.Equal(ProcessPriorityClass.AboveNormal, database.GamesProcHash["QUAKE3"]);
        Assert.Equal(ProcessPriorityClass.High, database.MediaProcHash["WINAMP"]);
        Assert.Equal(ProcessPriorityClass.BelowNormal, database.AppsProcHash["EXPLORER"]);
        Assert.Equal(ProcessPriorityClass.High, database.SystemProcessesNamesHash["TASKMGR"]);
        // The tables hold upper-case names only, so a lower-case lookup finds nothing.
        Assert.False(database.GamesProcHash.ContainsKey("quake3"));
        // The test expects constructing the database to have written LibVersion 3.
        Assert.Equal(3, Convert.ToInt32(new RegUtils().RegGetKeyValue(@"Software\XtraToolZ\BrireTia", "LibVersion")));
    }
}
