/*
 * Holds a named website address and stores lists of them in the text file at
 * Paths.WebsiteListFile. SaveWebsites rewrites that file: a header line, then one line per site
 * built from its name, its URL and lookup separators. GetWebsites reads the file back by splitting
 * each line on commas. It keeps only lines with exactly two non-blank fields whose first field
 * differs from a lookup value. Both methods log failures through Log.Instance instead of throwing.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace GARRATOR.Base
{
    [LicenseProvider(typeof(eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7))]
    public partial class WebProvider
    {
        #region PROPERTIES

        string name;
        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        string url;
        public string URL
        {
            get { return url; }
            set { url = value; }
        }
        #endregion

        public WebProvider()
        {
            // Throws LicenseException without a valid license, before any other setup runs.
            System.ComponentModel.LicenseManager.Validate(typeof(WebProvider));
            eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
            Initialize(this);
        }

        public WebProvider(string Name, string URL)
        {
            System.ComponentModel.LicenseManager.Validate(typeof(WebProvider));
            eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
            Initialize(this);
            // Assigned after Initialize, so these values win over anything it sets.
            this.name = Name;
            this.url = URL;
        }

        public static void SaveWebsites(System.ComponentModel.BindingList<WebProvider> Websites)
        {
            // When this check returns true, the existing file is left untouched.
            if (ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.ePtPJAAMG(212))
                return;

            StreamWriter writeStream = null;
            try
            {
                string webFile = Paths.WebsiteListFile;
                FileInfo finfo = new FileInfo(webFile);
                // The old file is deleted before writing, so an exception during the write leaves
                // no file or a partial one.
                if (finfo.Exists)
                    finfo.Delete();

                writeStream = new StreamWriter(webFile, false);

                writeStream.WriteLine(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19600));

                // A name or URL containing a comma splits into extra fields on reading, and
                // GetWebsites drops that line.
                foreach (WebProvider  site in Websites)
                    writeStream.WriteLine(
                        site.Name + ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19622) + site.URL + ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19628));

                writeStream.Close();
            }
            catch (Exception e)
            {
                // Errors are logged, not rethrown, so the caller is not told that a save failed.
                Log.Instance.LogError(e,
                    ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19634), "");
            }
            finally
            {
                if (writeStream != null)
                    writeStream.Close();
            }
        }

        public static BindingList<WebProvider> GetWebsites()
        {
            BindingList<WebProvider> Websites = new BindingList<WebProvider>();
            try
            {
                int RowCount = 0;
                int I = 0;

                // With no file the method returns an empty list.
                if (File.Exists(Paths.WebsiteListFile))
                {
                    string[] FileLines = { };
                    string[] LineFields = { };

                    //read the file in
                    FileLines = File.ReadAllLines(Paths.WebsiteListFile);
                    // UBound is the last index, Length - 1, so an empty file gives -1 and the loop
                    // does not run.
                    RowCount = Microsoft.VisualBasic.Conversion.Int(Microsoft.VisualBasic.Information.UBound(FileLines, 1));

                    //loop through the array of file lines
                    for (I = 0; I <= RowCount; I++)
                    {
                        LineFields = FileLines[I].Split(',');

                        //make sure we have what we need.
                        if (LineFields.GetUpperBound(0) == 1)
                        {
                            if (LineFields[0].Trim() != string.Empty &&
                                LineFields[1].Trim() != string.Empty)
                            {
                                // A line whose first field equals this lookup value is skipped
                                // rather than added as a site.
                                if (LineFields[0].Trim() != ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19696))
                                {
                                    WebProvider site = new WebProvider();
                                    site.Name = LineFields[0].Trim();
                                    site.URL = LineFields[1].Trim();
                                    Websites.Add(site);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                Log.Instance.LogError(e,
                    ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(19708), "");
            }

            // After an error, the sites read before the failure are still returned.
            return Websites;
        }
    }
}
