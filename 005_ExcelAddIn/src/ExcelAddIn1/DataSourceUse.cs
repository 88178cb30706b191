/*
 * Pairs display text with a separate value for one drop-down item. The constructor sets both, and
 * either can be changed later.
 */
namespace ExcelAddIn1
{
    /// <summary>
    /// 数据源用途下拉项
    /// </summary>
    class DataSourceUse
    {
        private string sText;
        private string sValue;

        public DataSourceUse(string Text, string Value)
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
