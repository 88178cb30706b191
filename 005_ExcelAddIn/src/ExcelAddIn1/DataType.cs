/*
 * Drop-down item whose Text and Value share a single field, so setting either property changes
 * what both return.
 */
namespace ExcelAddIn1
{
    /// <summary>
    /// 数据类型下拉项（显示的文本即取值）
    /// </summary>
    class DataType
    {
        private string sText;

        public DataType(string Text)
        {
            sText = Text;
        }

        public string Value
        {
            get { return sText; }
            set { sText = value; }
        }

        public string Text
        {
            get { return sText; }
            set { sText = value; }
        }
    }
}
