/*
 * Writes log text to two files and a database table. The file writers append lines to the paths in
 * MITHRIL_LOG_FILE and MITHRIL_ERROR_LOG_FILE, which must be set before any write. The two
 * WriteToLogAndSave overloads each pair a file write with a database insert. WriteToDB builds one
 * INSERT string escaped through Global.GetStringForDBQuerry. WriteMultipleMesagesToDB inserts each
 * list item through one parameterised command in a single transaction. Both take the account from
 * THIS_MT_INSTANCE, using "-1" when it is null.
 */
using System;
using System.Collections;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Data.SqlClient;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Configuration;

namespace GARRATOR.Base
{

    public partial class MithrilLogger
    {
        public static string GetFirstCharIfAnyFromString(string sValue)
        {
            // Strings.Len counts null as 0, so null and "" both return "".
            if (Strings.Len(sValue) == 0)
                return "";
            return Strings.Left(sValue, 1);
        }

        /// <summary>
        /// Goes through IsFileWriteAccessGranted, so the check also creates the log file when it is
        /// missing.
        /// </summary>
        public static bool IsLogFileWriteOk()
        {
            return Global.IsFileWriteAccessGranted(MithrilLogger.MITHRIL_LOG_FILE);
        }

        public static bool IsErrorLogFileWriteOk()
        {
            return Global.IsFileWriteAccessGranted(MithrilLogger.MITHRIL_ERROR_LOG_FILE);
        }

        public static void WriteToLogStackTraceOfException(Exception Ex, bool bCallMethodToCollectCurMethodNameAndLocation)
        {
            ArrayList aLog;
            // With true, the trace goes through Eval into a one-item list and the list overload;
            // with false, the raw StackTrace string takes the string overload. Both overloads
            // write the file first and the database second.
            if (bCallMethodToCollectCurMethodNameAndLocation)
            {
                aLog = new ArrayList();
                aLog.Add(Eval(Ex.StackTrace));
                MithrilLogger.WriteToLogAndSave("ExceptionStackTrace", aLog);
            }
            else
                MithrilLogger.WriteToLogAndSave("ExceptionStackTrace", Ex.StackTrace);
        }

        public static void WriteStackTraceOfDataTableToLog()
        {
            StackTrace oST;
            StackFrame oSF;
            ArrayList aLog;

            oST = new StackTrace();
            // Frame 1 belongs to the caller of this method, so the logged type is the class that
            // called it.
            oSF = oST.GetFrame(1);
            aLog = new ArrayList();
            aLog.Add("DataTable: " + Eval(oSF.GetMethod().DeclaringType.FullName));
            MithrilLogger.WriteToLogAndSave("ToStackTraceOfDataTable", aLog);
        }

        public static void WriteToLog(string sLocationLogFile, string sMessage)
        {
            FileStream oFileStream;
            StreamWriter oTextWriter;

            // Append creates a missing file and opens it for writing at its end, and the Position
            // line keeps the write there.
            oFileStream = new FileStream(MithrilLogger.MITHRIL_LOG_FILE, FileMode.Append);
            oTextWriter = new StreamWriter(oFileStream);
            oFileStream.Position = oFileStream.Length;
            // Each line reads timestamp " : " location " - " message, with DateTime.Now formatted
            // in the current culture.
            oTextWriter.WriteLine(DateTime.Now + " : " + sLocationLogFile + " - " + sMessage);
            oTextWriter.Flush();
            oTextWriter.Close();
            oFileStream.Close();
        }

        /// <summary>
        /// Unlike the string overload, this writes no timestamp. Each list item goes on its own
        /// line, and a null list writes one marker line.
        /// </summary>
        public static void WriteToLog(ArrayList arrLog)
        {
            FileStream oFileStream;
            StreamWriter oTextWriter;
            int I;
            int UB1Int;

            oFileStream = new FileStream(MithrilLogger.MITHRIL_LOG_FILE, FileMode.Append);
            oTextWriter = new StreamWriter(oFileStream);
            oFileStream.Position = oFileStream.Length;
            if (arrLog == null)
                oTextWriter.WriteLine("!!! NULL Log Str !!!");
            else
            {
                UB1Int = arrLog.Count - 1;
                I = 0;
                while (I <= UB1Int)
                {
                    oTextWriter.WriteLine(Conversions.ToString(arrLog[I]));
                    I = I + 1;
                }
            }
            oTextWriter.Flush();
            oTextWriter.Close();
            oFileStream.Close();
        }

        public static void WriteToErrLogAndSave(string sLocationLogFile, ArrayList arrLog)
        {
            FileStream oFileStream;
            StreamWriter oTextWriter;
            int I;
            int UB1Int;

            oFileStream = new FileStream(MithrilLogger.MITHRIL_ERROR_LOG_FILE, FileMode.Append);
            oTextWriter = new StreamWriter(oFileStream);
            oFileStream.Position = oFileStream.Length;
            // The error file gets one timestamped header line naming the location, then the items
            // on their own lines.
            oTextWriter.WriteLine(DateTime.Now + " : " + sLocationLogFile);
            if (arrLog == null)
                oTextWriter.WriteLine("!!! NULL Log Str !!!");
            else
            {
                UB1Int = arrLog.Count - 1;
                I = 0;
                while (I <= UB1Int)
                {
                    oTextWriter.WriteLine(Conversions.ToString(arrLog[I]));
                    I = I + 1;
                }
            }
            oTextWriter.Flush();
            oTextWriter.Close();
            oFileStream.Close();
        }

        public static void WriteToLogAndSave(string sLocationLogFile, string sMessage)
        {
            // The file write runs first, so if it throws, nothing reaches the database.
            WriteToLog(sLocationLogFile, sMessage);
            WriteToDB(sLocationLogFile, sMessage);
        }

        public static void WriteToLogAndSave(string sLocationLogFile, ArrayList arrLog)
        {
            WriteToLog(arrLog);
            WriteMultipleMesagesToDB(sLocationLogFile, arrLog);
        }

        /// <summary>
        /// The category is cut to 254 characters before escaping, and escaping can lengthen it; 254
        /// characters holding one quote become 255.
        /// </summary>
        public static void WriteToDB(string sCategory, string sLogMessage)
        {
            clsDatabaseHandler DBH = new clsDatabaseHandler(true, "WriteToDB");
            string sQuerry = "";
            sQuerry = "INSERT INTO `MT4_LOGS` (`Category`,`LogMessage`,`ID_ACCOUNT`) ";
            sQuerry = sQuerry + "VALUES ('" + Global.GetStringForDBQuerry(Strings.Left(sCategory, 254)) + "','";
            sQuerry = sQuerry + Global.GetStringForDBQuerry(sLogMessage) + "','";
            sQuerry = sQuerry + Global.GetStringForDBQuerry(Conversions.ToString(ReferenceEquals(MithrilLogger.THIS_MT_INSTANCE, null) ? "-1" : MithrilLogger.THIS_MT_INSTANCE.ID_ACCOUNT)) + "')";
            DBH.RunActionQuery(sQuerry, true);
            // The handler is released only after the query returns; a throw from RunActionQuery
            // skips this line.
            DBH.DisposeDatabaseHandler();
        }

        public static void WriteMultipleMesagesToDB(string sCategory, ArrayList arrLog)
        {
            // A null or empty list writes nothing. Only a null first item becomes "NULL", and that
            // change is made in the caller's list.
            if (arrLog == null || arrLog.Count <= 0)
                return;
            if (arrLog[0] == null)
                arrLog[0] = "NULL";
            ConnectionStringSettings connectionString = ConfigurationManager.ConnectionStrings["MithrilWeb_ConnectionString"];
            // ConnectionStrings returns null for an unknown name, so a missing
            // MithrilWeb_ConnectionString entry throws on this line.
            SqlConnection conn = new SqlConnection(connectionString.ConnectionString);
            SqlCommand cmd = new SqlCommand("INSERT INTO MT4_LOGS (Category,LogMessage,ID_ACCOUNT) VALUES (@Category,@LogMessage,@IdAccount)", conn);
            cmd.Parameters.AddWithValue("@Category", Strings.Left(sCategory, 254));
            cmd.Parameters.AddWithValue("@LogMessage", Conversions.ToString(arrLog[0]));
            // Uses "-1" as the account when no instance is set, as WriteToDB does.
            cmd.Parameters.AddWithValue("@IdAccount", ReferenceEquals(MithrilLogger.THIS_MT_INSTANCE, null) ? "-1" : MithrilLogger.THIS_MT_INSTANCE.ID_ACCOUNT);
            conn.Open();
            // Every row joins one transaction and is committed together after the loop, so a throw
            // before Commit stores none of them.
            SqlTransaction transaction = conn.BeginTransaction();
            cmd.Transaction = transaction;
            int UB1Int = arrLog.Count - 1;
            int I = 0;
            while (I <= UB1Int)
            {
                // The parameter created with the first item is reused, and only its Value changes
                // per row.
                cmd.Parameters["@LogMessage"].Value = Conversions.ToString(arrLog[I]);
                cmd.ExecuteNonQuery();
                I = I + 1;
            }
            transaction.Commit();
            cmd.Dispose();
            if (conn.State == ConnectionState.Open)
                conn.Close();
            conn.Dispose();
        }

        public string Copy(string str, int index, int count)
        {
            // Substring semantics apply, so Copy("abcdef", 2, 3) gives "cde", and a range past the
            // end throws.
            return str.Substring(index, count);
        }

        public static void TMVAssert(bool failWhenFalse, string assertCondition)
        {
            // The box appears when the argument is true, and MessageBox.Show blocks the calling
            // thread until it is closed.
            if (failWhenFalse)
                System.Windows.Forms.MessageBox.Show("Assert in the condition: \"" + assertCondition + "\"");
        }

        public static bool g_bInitialized = false;
        /// <summary>
        /// These stay null until assigned, and every file write above opens them.
        /// </summary>
        public static string MITHRIL_LOG_FILE;
        public static string MITHRIL_ERROR_LOG_FILE;

        #region ASSERTS

        public static bool IsLogString(string logstr)
        {
            // Only the exact empty string gives false; null returns true, because null == "" is
            // false.
            if (logstr == "")
                return false;
            return true;
        }

        #endregion
    }
}
