/*
 * Pairs display text with a separate value for one drop-down item. The constructor sets both, and
 * either can be changed later.
 */
namespace ExcelAddIn1
{
    /// <summary>
    /// 扩充方向下拉项
    /// </summary>
    class ExpansionDir
    {
        private string sText;
        private string sValue;

        public ExpansionDir(string Text, string Value)
        {
            sText = Text;
            sValue = Value;
        }

        public string Value
        {
            get { return sValue; }
            set { sValue = value; }
        }

        public string Text
        {
            get { return sText; }
            set { sText = value; }
        }
    }
}
