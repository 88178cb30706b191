/*
 * Holds Excel border settings as plain string values and keeps groups of them in a searchable
 * list. A BordersClass pairs an ID with a list of BorderClass entries, each carrying a weight,
 * line style and colour as text. BordersCollection stores BordersClass objects on the list that
 * CollectionBase provides, and looks them up by ID with a linear scan.
 */
using System.Collections;
using System.Collections.Generic;

namespace ExcelAddIn1
{
    public class BordersClass
    {
        public string ID
        {
            get
            {
                return id;
            }
            set
            {
                id = value;
            }
        }

        public List<BorderClass> FourSideBorder
        {
            get { return _FourSideBorder; }
            set { _FourSideBorder = value; }
        }
        private string id = "";

        /// <summary>
        /// Has no initializer, so it is null until a list is assigned through FourSideBorder.
        /// </summary>
        private List<BorderClass> _FourSideBorder;
    }


    public class BordersCollection : CollectionBase
    {

        public void Add(BordersClass BordersCls)
        {
            this.List.Add(BordersCls);
        }


        public void Remove(BordersClass BordersCls)
        {
            this.List.Remove(BordersCls);
        }

        /// <summary>
        /// Ă«±ß±íĘÇ·ń´ćÔÚ¸Ă±ß¶Ë
        /// </summary>
        public bool Contains(BordersCollection bordersCollection, BordersClass BordersCls)
        {
            bool b = false;
            foreach (BordersClass bls in bordersCollection)
            {
                if (bls.ID == BordersCls.ID)
                {
                    b = true;
                    break;
                }

            }
            return b;
        }

        /// <summary>
        /// Ă«±ß±íÖĐ˛éŐŇ¸ĂĐÄ¸÷¶ÔĎó
        /// </summary>
        public BordersClass Find(BordersCollection bordersCollection, string id)
        {
            BordersClass Bordercls = null;
            foreach (BordersClass bls in bordersCollection)
            {
                if (bls.ID == id)
                {
                    Bordercls = new BordersClass();
                    Bordercls = bls;
                    break;
                }

            }
            return Bordercls;
        }

        public BordersClass this[int index]
        {
            get
            {
                // An index outside 0..Count-1 throws from the underlying list.
                return (BordersClass)this.List[index];
            }
        }
    }

    public class BorderClass
    {
        private string _Weight = "";
        private string _LineStyle = "";
        private string _Color;

        public string Weight
        {
            get { return _Weight; }
            set { _Weight = value; }
        }


        public string LineStyle
        {
            get { return _LineStyle; }
            set { _LineStyle = value; }
        }

        public string Color
        {
            get { return _Color; }
            set { _Color = value; }
        }
    }
}
