using System;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;

using Microsoft.VisualBasic.CompilerServices;

namespace GARRATOR.Base
{
    public partial class MithrilLogger
    {
        /// <summary>
        /// The terminal instance whose account the database log rows carry; null means none
        /// (WriteToDB then writes -1).
        /// </summary>
        public static MtInstance THIS_MT_INSTANCE;

        /// <summary>
        /// The text of a value for a log line: "NULL" for null, otherwise its string form.
        /// </summary>
        public static string Eval(object oValue)
        {
            if (oValue == null)
                return "NULL";
            return Conversions.ToString(oValue);
        }

        /// <summary>
        /// A terminal instance as the log knows it.
        /// </summary>
        public class MtInstance
        {
            public string ID_ACCOUNT;
        }
    }

    /// <summary>
    /// One connection to the log database named MithrilWeb_ConnectionString in the application
    /// configuration, for the SQL text MithrilLogger builds.
    /// </summary>
    public class clsDatabaseHandler
    {
        private SqlConnection m_Connection;
        private string m_Caller;

        public clsDatabaseHandler(bool bOpen, string sCaller)
        {
            m_Caller = sCaller;
            m_Connection = new SqlConnection(ConfigurationManager.ConnectionStrings["MithrilWeb_ConnectionString"].ConnectionString);
            if (bOpen)
                m_Connection.Open();
        }

        /// <summary>
        /// Runs a statement that returns no rows and gives the number of rows it touched; with
        /// bThrow false a failure is written to the error log instead and gives -1.
        /// </summary>
        public int RunActionQuery(string sQuery, bool bThrow)
        {
            try
            {
                if (m_Connection.State != ConnectionState.Open)
                    m_Connection.Open();
                using (SqlCommand cmd = new SqlCommand(sQuery, m_Connection))
                    return cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                if (bThrow)
                    throw;
                Log.Instance.LogError(ex, m_Caller, sQuery);
                return -1;
            }
        }

        public void DisposeDatabaseHandler()
        {
            if (m_Connection.State == ConnectionState.Open)
                m_Connection.Close();
            m_Connection.Dispose();
        }
    }
}
