/*
 * Adds report-level data to ReportDesigner: an ID, WJM, BBMC and BBGS strings, an XElement held in
 * SetBt, a SetTuBiao string and a list of DataSource entries. Every property is a plain get/set
 * over its field with no checks.
 */
using System.Collections.Generic;
using System.Xml.Linq;

namespace ExcelAddIn1
{
    public class Report:ReportDesigner
    {
        /// <summary>
        /// Created with each report so DataSources can be appended to at once; assigning null
        /// through the setter replaces it.
        /// </summary>
        private List<DataSource> dataSources = new List<DataSource>();
        private string bb_id;
        private string wjm;
        private string bbmc;
        private string bbgs;
        private XElement setBt;
        private string setTuBiao;

        public List<DataSource> DataSources
        {
            get { return dataSources; }
            set { dataSources = value; }
        }

        public string BB_ID
        {
            get { return bb_id; }
            set { bb_id = value; }
        }

        public string WJM
        {
            get { return wjm; }
            set { wjm = value; }
        }

        public string BBMC
        {
            get { return bbmc; }
            set { bbmc = value; }
        }

        public string BBGS
        {
            get { return bbgs; }
            set { bbgs = value; }
        }

        public XElement SetBt
        {
            get { return setBt; }
            set { setBt = value; }
        }

        public string SetTuBiao
        {
            get { return setTuBiao; }
            set { setTuBiao = value; }
        }

    }
}
