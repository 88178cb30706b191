/*
 * Holds text/value pairs for a property's dropdown. Its static helpers build the yes/no pair and
 * look up one side from the other by a linear scan.
 */
namespace ExcelAddIn1
{
    /// <summary>
    /// 属性的取值范围下拉项
    /// </summary>
    class Ranges
    {
        private string sText;
        private string sValue;

        public Ranges(string Text, string Value)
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

        /// <summary>
        /// 是/否两项，取值为True/False
        /// </summary>
        public static Ranges[] SetBoolRange()
        {
            // The values are bool.TrueString and bool.FalseString, "True" and "False", so a
            // looked-up value can be fed to bool.Parse.
            return new Ranges[] { new Ranges("是", bool.TrueString), new Ranges("否", bool.FalseString) };
        }

        /// <summary>
        /// 由取值找显示文本
        /// </summary>
        public static string FindRangText(Ranges[] ranges, string value)
        {
            // The comparison is ordinal and case-sensitive, and the first match wins if values
            // repeat.
            foreach (Ranges r in ranges)
            {
                if (r.Value == value)
                {
                    return r.Text;
                }
            }
            // Returns an empty string rather than null when nothing matches, so callers can't tell
            // a miss from an entry whose text is empty.
            return "";
        }

        /// <summary>
        /// 由显示文本找取值
        /// </summary>
        public static string FindRangValue(Ranges[] ranges, string text)
        {
            foreach (Ranges r in ranges)
            {
                if (r.Text == text)
                {
                    return r.Value;
                }
            }
            return "";
        }
    }
}
