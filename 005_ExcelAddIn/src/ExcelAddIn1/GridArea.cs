/*
 * Models grid areas of a sheet as plain data and keeps them in a typed list. A GridArea carries an
 * ID, its own Hangcount and Liecount, a Position list, freeze and datasource settings, fill
 * options, and three parts: GridHead, GridView and GridFoot. Each part gives an ID, a start by
 * Starthang and Startlie, and a size by Hangcount and Liecount. No property checks or links these
 * numbers, so keeping parts consistent with their area is up to callers. GridAreaCollection stores
 * areas and finds them by comparing ID strings.
 */
using System;
using System.Collections.Generic;

namespace ExcelAddIn1
{
    public class GridArea
    {
        private string id;
        private int hangcount;
        private int liecount;
        private GridHead _complexHead;
        private GridView _fields;
        private GridFoot _foot;
        private string freezeFields;
        private string datasourceID;
        private bool autofill;
        /// <summary>
        /// Created with the object so callers can add positions straight away; the setter still
        /// accepts null, after which Position returns null.
        /// </summary>
        private List<string> position = new List<string>();
        /// <summary>
        /// Starts as "V"; nothing here checks values later assigned through Fillway.
        /// </summary>
        private string fillway = "V";
        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        public int Hangcount
        {
            get { return hangcount; }
            set { hangcount = value; }
        }

        public int Liecount
        {
            get { return liecount; }
            set { liecount = value; }
        }
        public List<String> Position
        {
            get { return position; }
            set { position = value; }
        }

        public GridHead ComplexHead
        {
            get { return _complexHead; }
            set { _complexHead = value; }
        }
        public GridView Fields
        {
            get { return _fields; }
            set { _fields = value; }
        }
        public GridFoot Foot
        {
            get { return _foot; }
            set { _foot = value; }
        }
        public string FreezeFields
        {
            get { return freezeFields; }
            set { freezeFields = value; }
        }
        public string DatasourceID
        {
            get { return datasourceID; }
            set { datasourceID = value; }
        }
        /// <summary>
        /// Scans ls in order with string equality, which is case-sensitive, and returns the first
        /// element equal to id. A hit therefore returns a string equal to id, and a miss returns an
        /// empty string. For ls {"A1","B2"}, id "B2" gives "B2" and id "C3" gives "". When ls is
        /// null the foreach throws, the catch shows the message, and the method still returns
        /// empty.
        /// </summary>
        public string FindPoint(System.Collections.Generic.List<string> ls, string id)
        {
            string jhp = "";
            try
            {
                foreach (string i in ls)
                {
                    if (i == id)
                    {
                        jhp = i;
                        break;
                    }
                }
            }
            catch (System.Exception error)
            {
                // The error is shown to the user rather than rethrown, so callers cannot tell a
                // failed scan from a miss.
                DevExpress.XtraEditors.XtraMessageBox.Show(error.Message);
            }
            return jhp;
        }
        public bool Autofill
        {
            get { return autofill; }
            set { autofill = value; }
        }
        public string Fillway
        {
            get { return fillway; }
            set { fillway = value; }
        }
    }

    /// <summary>
    /// Plain data with no validation; any int is accepted for start and counts, negative ones
    /// included.
    /// </summary>
    public class GridHead
    {
        private string id;
        private int starthang;
        private int startlie;
        private int hangcount;
        private int liecount;

        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        public int Starthang
        {
            get { return starthang; }
            set { starthang = value; }
        }

        public int Startlie
        {
            get { return startlie; }
            set { startlie = value; }
        }
        public int Hangcount
        {
            get { return hangcount; }
            set { hangcount = value; }
        }

        public int Liecount
        {
            get { return liecount; }
            set { liecount = value; }
        }
    }

    public class GridView
    {
        private string id;
        private int starthang;
        private int startlie;
        private int hangcount;
        private int liecount;

        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        public int Starthang
        {
            get { return starthang; }
            set { starthang = value; }
        }

        public int Startlie
        {
            get { return startlie; }
            set { startlie = value; }
        }
        public int Hangcount
        {
            get { return hangcount; }
            set { hangcount = value; }
        }

        public int Liecount
        {
            get { return liecount; }
            set { liecount = value; }
        }
    }

    public class GridFoot
    {
        private string id;
        private int starthang;
        private int hangcount;
        private int startlie;
        private int liecount;

        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        public int Starthang
        {
            get { return starthang; }
            set { starthang = value; }
        }
        public int Hangcount
        {
            get { return hangcount; }
            set { hangcount = value; }
        }
        public int Startlie
        {
            get { return startlie; }
            set { startlie = value; }
        }
        public int Liecount
        {
            get { return liecount; }
            set { liecount = value; }
        }
    }

    /// <summary>
    /// Backed by CollectionBase, whose default validation rejects null on Add, while two areas with
    /// the same ID can both be added.
    /// </summary>
    public class GridAreaCollection : System.Collections.CollectionBase
    {
        public void Add(GridArea gridarea)
        {
            this.List.Add(gridarea);
        }

        /// <summary>
        /// Matches by reference since GridArea does not override Equals, so a different object with
        /// the same ID is not removed; CollectionBase throws ArgumentException when the instance is
        /// absent.
        /// </summary>
        public void Remove(GridArea gridarea)
        {
            this.List.Remove(gridarea);
        }

        /// <summary>
        /// Ignores this instance and scans the collection passed in, matching on ID with string
        /// equality; two null IDs count as a match, and a null gridarea throws
        /// NullReferenceException once any element is compared.
        /// </summary>
        public bool Contains(GridAreaCollection gridareaCollection, GridArea gridarea)
        {
            bool isHave = false;
            foreach (GridArea g in gridareaCollection)
            {
                if (g.ID == gridarea.ID)
                {
                    isHave = true;
                    break;
                }
            }
            return isHave;
        }
        /// <summary>
        /// Returns the first area in the passed collection whose ID equals gridarea.ID, which may
        /// be a different object than the argument, or null when none matches; with duplicate IDs
        /// the earliest added wins.
        /// </summary>
        public GridArea Find(GridAreaCollection gridareaCollection, GridArea gridarea)
        {
            GridArea ga = null;
            foreach (GridArea g in gridareaCollection)
            {
                if (g.ID == gridarea.ID)
                {
                    ga = g;
                    break;
                }
            }
            return ga;
        }

        /// <summary>
        /// Read-only and cast on access; an index outside 0 to Count-1 throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public GridArea this[int index]
        {
            get
            {
                return (GridArea)this.List[index];
            }
        }

    }
}
