/*
 * Holds simple formatting models. MergeDirection pairs a display text with a one-character code,
 * and Styles groups string IDs for font, image, alignment, background and border under its own ID.
 * StylesCollection is a typed list of Styles with lookup by that ID.
 */
using System.Collections.Generic;
using System.Collections;
using Microsoft.Office.Interop.Excel;
using DataCommunications;

namespace ExcelAddIn1
{
    /// <summary>
    /// Both values are set by the constructor and can be changed later through the properties.
    /// </summary>
    class MergeDirection
    {
        private string mText;
        private char sValue;

        public MergeDirection(string Text, char Value)
        {
            mText = Text;
            sValue = Value;
        }

        public char Value
        {
            get { return sValue; }
            set { sValue = value; }
        }

        public string Text
        {
            get { return mText; }
            set { mText = value; }
        }
    }

    public class Styles
    {
        /// <summary>
        /// 字体ID
        /// </summary>
        private string _FontID;

        public string FontID
        {
            get { return _FontID; }
            set { _FontID = value; }
        }

        /// <summary>
        /// 图片格式ID
        /// </summary>
        private string _ImageStyleID;

        public string ImageStyleID
        {
            get { return _ImageStyleID; }
            set { _ImageStyleID = value; }
        }

        /// <summary>
        /// 数据对齐方式ID
        /// </summary>
        private string _TextAlignID;

        public string TextAlignID
        {
            get { return _TextAlignID; }
            set { _TextAlignID = value; }
        }

        /// <summary>
        /// ID, BackgroundID and BorderID start as empty strings, while FontID, ImageStyleID and
        /// TextAlignID start as null.
        /// </summary>
        private string id = "";
        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        private string _BackgroundID = "";
        public string BackgroundID
        {
            get { return _BackgroundID; }
            set { _BackgroundID = value; }
        }

        private string _BorderID = "";
        public string BorderID
        {
            get { return _BorderID; }
            set { _BorderID = value; }
        }
    }

    public class StylesCollection : System.Collections.CollectionBase
    {
        public void Add(Styles ImgCls)
        {
            List.Add(ImgCls);
        }

        public void Remove(Styles ImgCls)
        {
            List.Remove(ImgCls);
        }

        /// <summary>
        /// 通过Id查找目标
        /// </summary>
        /// <param name="stylesCollection"></param>
        /// <param name="StylesCls"></param>
        /// <returns></returns>
        public bool Contains(StylesCollection stylesCollection, Styles StylesCls)
        {
            // Searches the collection passed in, not necessarily this one, and stops at the first
            // Styles whose ID equals StylesCls.ID. A null StylesCls throws.
            bool isFinded = false;
            foreach (Styles fonts in stylesCollection)
            {
                if (fonts.ID == StylesCls.ID)
                {
                    isFinded = true;
                    break;
                }
            }
            return isFinded;
        }

        /// <summary>
        /// 通过Id查找目标
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        public Styles Find(StylesCollection stylesCollection, string id)
        {
            // Scans without stopping, so with duplicate IDs the last match wins. It returns the
            // stored instance, not a copy, and returns null when nothing matches.
            Styles model = null;
            foreach (Styles fonts in stylesCollection)
            {
                if (fonts.ID == id)
                {
                    model = new Styles();
                    model = fonts;
                }
            }
            return model;
        }

        public Styles this[int index]
        {
            get
            {
                // Casts the stored item. An index outside 0..Count-1 throws
                // ArgumentOutOfRangeException.
                return (Styles)List[index];
            }
        }
    }
}
