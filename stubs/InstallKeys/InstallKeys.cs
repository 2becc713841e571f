// STAND-IN for the product's installer step that made the registry keys: RegUtils.RegSetKeyValue
// opens its key and does not create it, so every key the program writes under is created here,
// in HKEY_CURRENT_USER (Mono keeps it under $HOME/.mono/registry). Existing values are kept.
using Microsoft.Win32;

namespace InstallKeys
{
    public static class Program
    {
        public static readonly string[] Keys =
        {
            @"Software\ObtaVio\xtrawarp",
            @"Software\ObtaVio\xtrawarp\Config",
            @"Software\ObtaVio\xtrawarp\Config\list",
            @"Software\ObtaVio\xtrawarp\Config\ShutDownList\list",
            @"Software\ObtaVio\xtrawarp\Config\ShutDownList\user",
            @"Software\ObtaVio\xtrawarp\Config\PriorityList",
            @"Software\Microsoft\Windows\CurrentVersion\Run",
            @"Software\XtraToolZ\BrireTia",
        };

        public static void Main()
        {
            foreach (string key in Keys)
            {
                Registry.CurrentUser.CreateSubKey(key).Close();
            }
        }
    }
}
