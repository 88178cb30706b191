/*
 * Pairs the text a drop-down shows with the value it stands for. The constructor sets both, and
 * either one can be replaced later.
 */
namespace ExcelAddIn1
{
    /// <summary>
    /// 合并依据下拉项
    /// </summary>
    class CombinedBasis
    {
        private string sText;
        private string sValue;

        public CombinedBasis(string Text, string Value)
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
