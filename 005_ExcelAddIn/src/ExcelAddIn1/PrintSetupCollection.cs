/*
 * Models print settings for a sheet. PrintSetup bundles a PageSetup, holding four margins plus
 * header and footer blocks, and a Print, holding direction and paper size as strings. Head and
 * Foot each hold a margin and left, center and right texts. PrintSetupCollection is a typed list
 * of PrintSetup objects. The classes only store values; nothing here applies them to a workbook.
 */
using System.Collections.Generic;

namespace ExcelAddIn1
{
    public class PrintSetup
    {
        /// <summary>
        /// Both parts start null, so readers must check before reading, for example,
        /// PageSetup.TopMargin or Print.PrintSize.
        /// </summary>
        private PageSetup pagesetup = null;
        public PageSetup PageSetup
        {
            get { return pagesetup; }
            set { pagesetup = value; }
        }

        private Print print = null;
        public Print Print
        {
            get { return print; }
            set { print = value; }
        }
    }

    public class PageSetup
    {
        /// <summary>
        /// Margins default to 0 and are stored as plain doubles, with no unit or range check here.
        /// </summary>
        private double topmargin = 0;
        public double TopMargin
        {
            get { return topmargin; }
            set { topmargin = value; }
        }

        private double bottommargin = 0;
        public double BottomMargin
        {
            get { return bottommargin; }
            set { bottommargin = value; }
        }

        private double leftmargin = 0;
        public double LeftMargin
        {
            get { return leftmargin; }
            set { leftmargin = value; }
        }

        private double rightmargin = 0;
        public double RightMargin
        {
            get { return rightmargin; }
            set { rightmargin = value; }
        }

        /// <summary>
        /// Header and Footer start null even though the margins have numeric defaults.
        /// </summary>
        private Head header = null;
        public Head Header
        {
            get { return header; }
            set { header = value; }
        }

        private Foot footer = null;
        public Foot Footer
        {
            get { return footer; }
            set { footer = value; }
        }
    }

    public class Print
    {
        /// <summary>
        /// Free-text value; no set of allowed strings is enforced here.
        /// </summary>
        private string printdirection;
        public string PrintDirection
        {
            get { return printdirection; }
            set { printdirection = value; }
        }

        private string printsize;
        public string PrintSize
        {
            get { return printsize; }
            set { printsize = value; }
        }
    }

    public class Head
    {
        private double headmargin = 0;
        public double HeadMargin
        {
            get { return headmargin; }
            set { headmargin = value; }
        }

        private string leftHeader;
        public string LeftHeader
        {
            get { return leftHeader; }
            set { leftHeader = value; }
        }

        private string centerHeader;
        public string CenterHeader
        {
            get { return centerHeader; }
            set { centerHeader = value; }
        }

        private string rightHeader;
        public string RightHeader
        {
            get { return rightHeader; }
            set { rightHeader = value; }
        }

    }

    public class Foot
    {
        private double footmargin = 0;
        public double FootMargin
        {
            get { return footmargin; }
            set { footmargin = value; }
        }

        /// <summary>
        /// Foot reuses the LeftHeader, CenterHeader and RightHeader names for its footer texts.
        /// </summary>
        private string leftHeader;
        public string LeftHeader
        {
            get { return leftHeader; }
            set { leftHeader = value; }
        }

        private string centerHeader;
        public string CenterHeader
        {
            get { return centerHeader; }
            set { centerHeader = value; }
        }

        private string rightHeader;
        public string RightHeader
        {
            get { return rightHeader; }
            set { rightHeader = value; }
        }
    }

    public class PrintSetupCollection : System.Collections.CollectionBase
    {
        /// <summary>
        /// Add accepts only PrintSetup, so items added this way cast cleanly when read back through
        /// the indexer.
        /// </summary>
        public void Add(PrintSetup BgColorCls)
        {
            List.Add(BgColorCls);
        }

        public void Remove(PrintSetup BgColorCls)
        {
            List.Remove(BgColorCls);
        }

        /// <summary>
        /// 通过Id查找目标
        /// </summary>
        /// <param name="psColorCollection"></param>
        /// <param name="ps"></param>
        /// <returns></returns>
        public bool Contains(PrintSetupCollection psColorCollection, PrintSetup ps)
        {
            bool isFinded = false;

            foreach (object item in psColorCollection)
            {
                PrintSetup psCls = (PrintSetup)item;
            }

            return isFinded;
        }

        public PrintSetup Find(PrintSetupCollection bgColorCollection, string id)
        {
            PrintSetup bgColorCls = null;
            foreach (object item in bgColorCollection)
            {
                PrintSetup psCls  = (PrintSetup)item;
            }
            return bgColorCls;
        }

        public PrintSetup this[int index]
        {
            get
            {
                // The index must be within 0..Count-1; otherwise CollectionBase throws
                // ArgumentOutOfRangeException.
                return (PrintSetup)List[index];
            }
        }
    }
}
