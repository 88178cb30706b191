/*
 * Holds text alignment styles keyed by an ID string, plus a CollectionBase list of them searched
 * by ID. The ID is documented as horizontal-vertical-wrap, but nothing here builds it from Align,
 * Valign and WordWrap, so whoever sets them must keep them consistent. Lookups compare IDs with
 * ==, which is ordinal and case-sensitive.
 */
using System.Collections;

namespace ExcelAddIn1
{
    public class TextStyleClass
    {
        private string id = "";
        private string _Align = "";
        private string _Valign = "";
        /// <summary>
        /// _WordWrap starts null, while the other fields start as empty strings.
        /// </summary>
        private string _WordWrap;

        /// <summary>
        /// 对齐样式ID：水平-垂直-换行
        /// </summary>
        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        /// <summary>
        /// 水平对齐 C/L/R
        /// </summary>
        public string Align
        {
            get { return _Align; }
            set { _Align = value; }
        }

        /// <summary>
        /// 垂直对齐 C/T/B
        /// </summary>
        public string Valign
        {
            get { return _Valign; }
            set { _Valign = value; }
        }

        /// <summary>
        /// 自动换行 True/False
        /// </summary>
        public string WordWrap
        {
            get { return _WordWrap; }
            set { _WordWrap = value; }
        }
    }

    public class TextStyleCollection : CollectionBase
    {
        /// <summary>
        /// Add does not check IDs, so duplicates can be stored; Find then returns the first one
        /// added.
        /// </summary>
        public void Add(TextStyleClass TxtCls)
        {
            List.Add(TxtCls);
        }

        /// <summary>
        /// Contains and Find both search the collection passed in, not this instance, so a call on
        /// one collection can search another.
        /// </summary>
        public bool Contains(TextStyleCollection textStyleCollection, TextStyleClass TxtCls)
        {
            bool vTag = false;
            foreach (TextStyleClass tsc in textStyleCollection)
            {
                if (tsc.ID == TxtCls.ID)
                {
                    vTag = true;
                    break;
                }
            }
            return vTag;
        }

        /// <summary>
        /// Returns the first style whose ID matches, or null when none does.
        /// </summary>
        public TextStyleClass Find(TextStyleCollection textStyleCollection, string id)
        {
            TextStyleClass mTextStyle = null;
            foreach (TextStyleClass tsc in textStyleCollection)
            {
                if (tsc.ID == id)
                {
                    mTextStyle = tsc;
                    break;
                }
            }
            return mTextStyle;
        }
    }
}
