/*
 * Exposes a shared log4net logger named MasterLog and two helpers that build a Log.txt path and
 * call XmlConfigurator.Configure(), which loads log4net settings from the application
 * configuration file. The helpers only return the path and do not hand it to log4net.
 */
using System.Data.Linq;
using System.Diagnostics;
using System.IO;

using log4net;
using log4net.Core;
using log4net.Config;
using GARRATOR.DB;

namespace GARRATOR.Base
{
	public class MasterLogger
	{
		public static ILog LOGGER = LogManager.GetLogger("MasterLog");

		/// <summary>
		/// The path is appended with no separator, so sFilePath must end with one.
		/// </summary>
		public static string CreateLogFile(string sFilePath)
		{
			string Result;
			if (GARRATOR.DB.Properties.Settings.Default.VisualDBStudioIsDatabaseInDebugger)
				Result = sFilePath + "Log.txt";
			else
				Result = LocalFileSystem.GetTempPath() + "Log.txt";
			XmlConfigurator.Configure();
			return Result;
		}
		public static string CreateLogFile()
		{
			string Result = "";
			if (GARRATOR.DB.Properties.Settings.Default.VisualDBStudioIsDatabaseInDebugger)
				Result = @"C:\Users\developer\GarraTorWorkplace\GARRATOR.MetaTrader4\MetaTrader4Template\bin\Debug32" + "Log.txt";
			else
				Result = LocalFileSystem.GetTempPath() + "Log.txt";
			XmlConfigurator.Configure();
			return Result;
		}
	}

	static class FileSystem
	{
		public static string CurDir()
		{
			return Directory.GetCurrentDirectory();
		}
	}

	internal static class LocalFileSystem
	{
		public static string GetTempPath()
		{
			string outputPath;
			string executingPath = Process.GetCurrentProcess().MainModule.FileName;
			// Keeps all but the last 48 characters of the executable path; a path of 48 characters
			// or fewer makes Substring throw.
			outputPath = executingPath.Substring(0, executingPath.Length - 48);
			if (!Directory.Exists(outputPath))
				Directory.CreateDirectory(outputPath);
			return outputPath;
		}
	}
}
