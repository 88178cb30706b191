/*
 * Reads the data sources of the add-in's current report (Globals.ThisAddIn.report) and presents
 * them as id/name pairs. SetDataSoueceID turns them into an array of these objects, and
 * GetDataSoueceString turns them into one delimited string. Both show an XtraMessageBox with the
 * exception message on failure instead of throwing.
 */
using System;
using DevExpress.XtraEditors;

namespace ExcelAddIn1
{
    public class DataSoueceID
    {
        /// <summary>
        /// Backs Name, even though the ID property reads iValue.
        /// </summary>
        private string dText;

        public string Name
        {
            get { return dText; }
            set { dText = value; }
        }
        private string iValue;

        public string ID
        {
            get { return iValue; }
            set { iValue = value; }
        }

        public DataSoueceID(string id, string name)
        {
            dText = name;
            iValue = id;
        }

        public DataSoueceID()
        {

        }
        /// <summary>
        /// »ńČˇĘýľÝÔ´ID
        /// </summary>
        public DataSoueceID[] SetDataSoueceID()
        {
            try
            {
                // Stays null when the report has no data sources, so callers get null both for an
                // empty report and after an error.
                DataSoueceID[] DataSouceIDs = null;

                int count = Globals.ThisAddIn.report.DataSources.Count;
                if (count > 0)
                {
                    DataSouceIDs = new DataSoueceID[count];
                    for (int i = 0; i < count; i++)
                    {
                        string id = Globals.ThisAddIn.report.DataSources[i].SJY_ID;
                        string name = Globals.ThisAddIn.report.DataSources[i].SJYMC;
                        DataSoueceID di = new DataSoueceID(id, name);

                        DataSouceIDs[i] = di;
                    }
                }

                return DataSouceIDs;
            }
            catch (Exception ee)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show(ee.Message);
                return null;
            }
        }

        /// <summary>
        /// »ńČˇĘýľÝÔ´ĂüłĆ»ňid×Ö·ű´®
        /// </summary>
        public static string GetDataSoueceString()
        {
            string retString = "";
            try
            {
                int count = Globals.ThisAddIn.report.DataSources.Count;
                if (count > 0)
                {
                    for (int i = 0; i < count; i++)
                    {
                        string id = Globals.ThisAddIn.report.DataSources[i].SJY_ID;
                        string name = Globals.ThisAddIn.report.DataSources[i].SJYMC;
                        // Each source adds "name,id;", so sources A/1 and B/2 give "A,1;B,2;"
                        // before trimming.
                        retString = retString + name + "," + id + ";";

                    }

                    // Drops the final semicolon, turning "A,1;B,2;" into "A,1;B,2"; the count
                    // check above keeps this from running on an empty string.
                    return retString.Substring(0, retString.Length - 1);
                }
                return "";

            }
            catch (Exception ee)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show(ee.Message);
                // Returns whatever pairs were built before the failure, still with a trailing
                // semicolon, or "" if none were built.
                return retString;
            }
        }
    }
}
