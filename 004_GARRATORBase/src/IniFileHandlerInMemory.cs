/*
 * Keeps settings as rows of a three-column DataTable (Section, Key, Value) in memory. The file
 * constructor splits the text into lines and tracks the current [section] header. It stores each
 * name=value line through WriteInMemory in add-only-if-absent mode, so the first value for a
 * repeated key wins. WriteInMemory sets a primary key on Section and Key, which its lookups need.
 * ReadFromMemory scans the rows itself and returns "" when nothing matches.
 */
using System;
using System.Data;
using System.IO;
using GARRATOR.MT;
using Microsoft.VisualBasic.CompilerServices;

namespace GARRATOR.Base
{
    public class IniFileHandlerInMemory
    {
        public DataTable INI_DATATABLE;

        public IniFileHandlerInMemory()
        {
            INI_DATATABLE = new DataTable();
            INI_DATATABLE.Columns.Add("Section", typeof(string));
            INI_DATATABLE.Columns.Add("Key", typeof(string));
            INI_DATATABLE.Columns.Add("Value", typeof(string));
        }

        public IniFileHandlerInMemory(string sIniFile)
        {
            INI_DATATABLE = new DataTable();
            INI_DATATABLE.Columns.Add("Section", typeof(string));
            INI_DATATABLE.Columns.Add("Key", typeof(string));
            INI_DATATABLE.Columns.Add("Value", typeof(string));
            string VartoBreakFile = File.OpenText(sIniFile).ReadToEnd();
            // Splitting on '\r' and '\n' separately leaves an empty entry between each CR and LF,
            // and the empty check below skips those entries.
            string[] LinesOfFile = VartoBreakFile.Split(new char[] {
	    '\r',
	    '\n'
	});
            int VartoCountOfLines = LinesOfFile.Length;
            // Lines that come before the first header are stored under section "".
            string VartoSection = "";
            for (int I = 0; I <= VartoCountOfLines - 1; I++)
            {
                if ("" + LinesOfFile[I] != "")
                {
                    if (LinesOfFile[I][0] == '[')
                    {
                        // Drops the first and last character, so "[Main]" gives "Main"; a line of
                        // just "[" makes Substring throw.
                        VartoSection = LinesOfFile[I].Substring(1, LinesOfFile[I].Length - 2);
                    }
                    else
                    {
                        int VartoIndexOfEqual = LinesOfFile[I].IndexOf('=');
                        // > 0 skips lines without '=' and lines starting with '='. Only the first
                        // '=' splits, so a=b=c stores key a with value b=c, and neither part is
                        // trimmed.
                        if (VartoIndexOfEqual > 0)
                            this.WriteInMemory(VartoSection, LinesOfFile[I].Substring(0, VartoIndexOfEqual), LinesOfFile[I].Substring(VartoIndexOfEqual + 1), true);
                    }
                }
            }
        }

        /// <summary>
        /// The primary key is set on every call because Rows.Find requires one, and it makes
        /// Rows.Add reject a duplicate pair. When bAddOnlyNotPresent is true an existing value is
        /// kept, and when false it is overwritten. Find follows DataTable.CaseSensitive, false by
        /// default, so Main and main reach the same row.
        /// </summary>
        public void WriteInMemory(string SectionName, string Key, string Value, bool bAddOnlyNotPresent)
        {
            DataColumn[] cols = new DataColumn[] { this.INI_DATATABLE.Columns[0], this.INI_DATATABLE.Columns[1] };
            this.INI_DATATABLE.PrimaryKey = cols;
            if (bAddOnlyNotPresent)
            {
                if (INI_DATATABLE.Rows.Find(new object[] { SectionName, Key }) == null)
                    this.INI_DATATABLE.Rows.Add(new object[] { SectionName, Key, Value });
            }
            else
            {
                DataRow FindResultRow = this.INI_DATATABLE.Rows.Find(new object[] { SectionName, Key });
                if (FindResultRow == null)
                    this.INI_DATATABLE.Rows.Add(new object[] { SectionName, Key, Value });
                else
                    FindResultRow["Value"] = Value;
            }
        }

        /// <summary>
        /// Scans every row instead of using Find, compares Section and Key case-sensitively, and
        /// keeps the last match; it returns "" when no row matches.
        /// </summary>
        public string ReadFromMemory(string SectionName, string Key)
        {
            string sResult = "";
            foreach (DataRow IniRow in (InternalDataCollectionBase)this.INI_DATATABLE.Rows)
            {
                if (string.Compare(Conversions.ToString(IniRow["Section"]), SectionName, false) == 0 && string.Compare(Conversions.ToString(IniRow["Key"]), Key, false) == 0)
                    sResult = Conversions.ToString(IniRow["Value"]);
            }
            return sResult;
        }
    }
}
