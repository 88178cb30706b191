/*
 * Converts cell line breaks to and from the U+2028 line separator used in report XML. For text
 * with plain \n breaks, the two methods undo each other.
 */
namespace ExcelAddIn1
{
    public static partial class GongNengHanshu
    {
        /// <summary>
        /// 单元格内换行在报表XML中的写法
        /// </summary>
        private const string LineBreakMark = "\u2028";

        /// <summary>
        /// 把单元格文本中的换行换成报表XML中的换行标记
        /// </summary>
        public static string WrapText(string text)
        {
            // Only \n is replaced, so "a\r\nb" becomes "a\r", the mark, then "b".
            return text.Replace("\n", LineBreakMark);
        }

        /// <summary>
        /// 把报表XML中的换行标记还原成单元格内的换行
        /// </summary>
        public static string WrapTextToExcel(string text)
        {
            return text.Replace(LineBreakMark, "\n");
        }
    }
}
