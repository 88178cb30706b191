/*
 * Pairs a display text with a string value, both set by the constructor and editable afterwards.
 */
namespace ExcelAddIn1
{
    class PagingMark
    {
        private string sText;
        private string iValue;
        public PagingMark(string Text, string Value)
        {
            sText = Text;
            iValue = Value;
        }
        public string Value
        {
            get { return iValue; }
            set { iValue = value; }
        }
        public string Text
        { 
            get { return sText; }
            set { sText = value; }
        }
    }
}
