/*
 * Holds background-colour entries, each an ID and a colour string, and an untyped list of them
 * that can be searched by ID. Add takes duplicates, so lookups return the earliest matching entry.
 */
using System.Collections;

namespace ExcelAddIn1
{
    public class BgColorClass
    {
        /// <summary>
        /// ID starts as an empty string, so an unset entry compares as "" in Contains and Find;
        /// BackgroundColor starts as null.
        /// </summary>
        private string id = "";
        private string _BackgroundColor;

        /// <summary>
        /// 背景色ID（即颜色值）
        /// </summary>
        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        /// <summary>
        /// 背景色
        /// </summary>
        public string BackgroundColor
        {
            get { return _BackgroundColor; }
            set { _BackgroundColor = value; }
        }
    }

    public class BgColorCollection : CollectionBase
    {
        public void Add(BgColorClass BgColorCls)
        {
            List.Add(BgColorCls);
        }

        /// <summary>
        /// Walks the passed collection in insertion order and stops at the first ID equal to
        /// BgColorCls.ID, using ordinal string equality. An empty collection returns false.
        /// BgColorCls must not be null if the collection has entries.
        /// </summary>
        public bool Contains(BgColorCollection bgColorCollection, BgColorClass BgColorCls)
        {
            bool vTag = false;
            foreach (BgColorClass bcc in bgColorCollection)
            {
                if (bcc.ID == BgColorCls.ID)
                {
                    vTag = true;
                    break;
                }
            }
            return vTag;
        }

        /// <summary>
        /// Returns the first entry in the passed collection whose ID equals id, or null when none
        /// does or the collection is empty.
        /// </summary>
        public BgColorClass Find(BgColorCollection bgColorCollection, string id)
        {
            BgColorClass mBgColor = null;
            foreach (BgColorClass bcc in bgColorCollection)
            {
                if (bcc.ID == id)
                {
                    mBgColor = bcc;
                    break;
                }
            }
            return mBgColor;
        }
    }
}
