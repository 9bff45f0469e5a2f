/*
 * Builds every file, folder and web location the application uses, computing them once in the
 * static constructor the first time any member of Paths is read. Per-user files sit in a folder
 * under the roaming application-data directory, which is created if it is missing. The trade
 * database and the two .mq4 files come from the executable's own folder instead. The Program Files
 * folder prefers the 32-bit location when Windows reports one.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace GARRATOR.Base
{
    public static class Paths
    {
        #region Directories

        public static readonly string StartupDirectory;
        public static readonly string ProgramFilesDirectory;
        public static readonly string DataDirectory;

        #endregion

        #region Files

        public static readonly string SettingsFile;
        public static readonly string LayoutFile;
        public static readonly string LogFile;
        public static readonly string DatabaseFile;
        public static readonly string WebsiteListFile;
        public static readonly string StrategiesFile;
        public static readonly string SymbolsFile;
        public static readonly string MandateFile;
        public static readonly string ExpertFile;
        public static readonly string TemplateFile;

        #endregion

        #region Websites

        public static readonly string VideosUrl;

        /// <summary>
        /// The online help; Globals.OpenHelp appends the topic's name.
        /// </summary>
        public static readonly string ONLINE_HELP_PATH = "http://vendor.example/help/";

        #endregion

        #region Constructor

        /// <summary>
        /// A static constructor runs once, before the first access to any member, so every readonly
        /// path below is set by the time a caller sees it; the ONLINE_HELP_PATH initializer runs
        /// before this body.
        /// </summary>
        static Paths()
        {
            // Initialze the startup up directory
            StartupDirectory = Application.StartupPath;

            // ApplicationData is the user's roaming profile folder, so settings, layout, log and
            // list files are kept per user.
            DataDirectory = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "GARRATOR.Studio");

            // Creating the folder here means callers can write the per-user files below without
            // first checking that their directory exists.
            if (!Directory.Exists(DataDirectory))
                Directory.CreateDirectory(DataDirectory);

            // On 64-bit Windows the ProgramFiles(x86) variable names the 32-bit program folder,
            // and that value is used; where the variable is absent or empty, ProgramFiles is used.
            if (string.IsNullOrEmpty(Environment.GetEnvironmentVariable("ProgramFiles(x86)")))
                ProgramFilesDirectory = Environment.GetEnvironmentVariable("ProgramFiles");
            else
                ProgramFilesDirectory = Environment.GetEnvironmentVariable("ProgramFiles(x86)");

            SettingsFile = Path.Combine(DataDirectory, "Settings.xml");
            LayoutFile = Path.Combine(DataDirectory, "Layout.xml");
            LogFile = Path.Combine(DataDirectory, "Log.txt");
            // Unlike the per-user files, the database is looked up next to the executable, as are
            // ExpertFile and TemplateFile.
            DatabaseFile = Path.Combine(StartupDirectory, "GARRATOR_TradeData.mdb");
            WebsiteListFile = Path.Combine(DataDirectory, "Websites.xml");
            StrategiesFile = Path.Combine(DataDirectory, "Studies.xml");
            SymbolsFile = Path.Combine(DataDirectory, "Symbols.xml");
            MandateFile = Path.Combine(DataDirectory, "Mandate.txt");
            ExpertFile = Path.Combine(StartupDirectory, "GARRATOR Expert.mq4");
            TemplateFile = Path.Combine(StartupDirectory, "GARRATORStudio Template.mq4");
            VideosUrl = "http://videos.myfxbook.com";
        }
        #endregion
    }
}
