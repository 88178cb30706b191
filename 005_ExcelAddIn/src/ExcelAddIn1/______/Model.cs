/*
 * Describes each worksheet cell's settings and keeps them in a typed, searchable list. A
 * CellsAttribute stores the cell's ID, its place by CurrentHang and CurrentLie, merge and
 * component flags, area size, datasource links, a formula and a value. It keeps its Type as a code
 * string from "0" to "4", and TypeValueToText and TypeTextToValue convert between that code and
 * its label. CellsAttributeCollection holds the cells and finds them by ID or by DataSourceField.
 * Its three lookups scan the collection passed as an argument rather than this one.
 */
using System;
using System.Collections.Generic;

namespace ExcelAddIn1.单元格属性类
{
    public class CellsAttribute
    {
        private string id;
        private string dataSourceField;
        private string type;
        private int currentHang;
        private string formula;
        private int currentLie;
        private string nodename;
        private bool iscomponents;
        private bool _isMerge;
        private string componentname;
        private int areaRows;
        private int areaColunms;
        private string sjyid;
        private string value;

        public string ID
        {
            get { return id; }
            set { id = value; }
        }
        public string DataSourceField
        {
            get { return dataSourceField; }
            set { dataSourceField = value; }
        }

        public string Type
        {
            get { return type; }
            set { type = value; }
        }

        public int CurrentHang
        {
            get { return currentHang; }
            set { currentHang = value; }
        }

        public string Formula
        {
            get { return formula; }
            set { formula = value; }
        }

        public int CurrentLie
        {
            get { return currentLie; }
            set { currentLie = value; }
        }

        public string Nodename
        {
            get { return nodename; }
            set { nodename = value; }
        }
        public string Componentname
        {
            get { return componentname; }
            set { componentname = value; }
        }
        public bool Iscomponents
        {
            get { return iscomponents; }
            set { iscomponents = value; }
        }

        public bool IsMerge
        {
            get { return _isMerge; }
            set { _isMerge = value; }
        }

        public int AreaRows
        {
            get { return areaRows; }
            set { areaRows = value; }
        }

        public int AreaColunms
        {
            get { return areaColunms; }
            set { areaColunms = value; }
        }
        public string Sjyid
        {
            get { return sjyid; }
            set { sjyid = value; }
        }

        public string Value
        {
            get { return value; }
            // The parameter named value shadows the field, so the setter needs this.value; the
            // getter has no such parameter and reads the field.
            set { this.value = value; }
        }
               
        /// <summary>
        /// 单元格类型转换，仅单向转换
        /// </summary>
        /// <param name="value">单元格内储存的类型值</param>
        /// <returns>单元格类型中文</returns>
        public string TypeValueToText(string value)
        {
            // Unknown codes, null included, fall to default and give "None", the same result as
            // "3", so "3" and "9" both show as "None" and the original code is lost.
            string t = "";
            switch (value)
            {
                case "0": t = "文本"; break;
                case "1": t = "数据源"; break;
                case "2": t = "组件"; break;
                case "3": t = "None"; break;
                case "4": t = "GridArea"; break;
                default: t = "None"; break;
            }
            return t;
        }

        /// <summary>
        /// 将文字型类型转换为存储值对应的类型
        /// </summary>
        /// <param name="text">文字型的类型</param>
        /// <returns>存储值对应的类型</returns>
        public string TypeTextToValue(string text)
        {
            // The reverse mapping is exact and case-sensitive, and any unknown label gives "3". A
            // round trip keeps known codes ("4" to "GridArea" to "4") but turns "9" into "None"
            // and then "3".
            string v = "";
            switch (text)
            {
                case "文本": v = "0"; break;
                case "数据源": v = "1"; break;
                case "组件": v = "2"; break;
                case "None": v = "3"; break;
                case "GridArea": v = "4"; break;
                default : v = "3"; break;
            }
            return v;
        }
    }

    public class CellsAttributeCollection : System.Collections.CollectionBase
    {
        /// <summary>
        /// CollectionBase's default validation rejects null, and cells with the same ID can be
        /// added twice.
        /// </summary>
        public void Add(CellsAttribute sx_cells)
        {
            this.List.Add(sx_cells);
        }

        /// <summary>
        /// Removes the first entry that is the same instance, as CellsAttribute does not override
        /// Equals; CollectionBase throws ArgumentException if it is absent.
        /// </summary>
        public void Remove(CellsAttribute sx_cells)
        {
            this.List.Remove(sx_cells);
        }

        /// <summary>
        /// Scans the passed collection, not this one, comparing IDs with string equality; a null
        /// sx_cells throws NullReferenceException once any cell is compared.
        /// </summary>
        public bool Contains(CellsAttributeCollection CellsAttribute, CellsAttribute sx_cells)
        {
            bool isHave = false;
            foreach (CellsAttribute c in CellsAttribute)
            {
                if (c.ID == sx_cells.ID)
                {
                    isHave = true;
                    break;
                }
            }
            return isHave;
        }
        /// <summary>
        /// 查找
        /// </summary>
        /// <param name="CellsAttribute">CellsAttributeCollection</param>
        /// <param name="id">某个单元格的id</param>
        /// <returns></returns>
        public CellsAttribute Find(CellsAttributeCollection CellsAttribute, string id)
        {
            // Returns the earliest added cell with a matching ID, or null when none matches or the
            // collection is empty.
            CellsAttribute ca = null;
            foreach (CellsAttribute c in CellsAttribute)
            {
                if (c.ID == id)
                {
                    ca = c;
                    break;
                }
            }
            return ca;
        }

        /// <summary>
        /// Compares with string equality, so passing null returns the first cell whose
        /// DataSourceField was never set; otherwise it returns the first exact match, or null.
        /// </summary>
        public CellsAttribute FindSourceField(CellsAttributeCollection CellsAttribute, string dataSourceField)
        {
            CellsAttribute ca = null;
            foreach (CellsAttribute c in CellsAttribute)
            {
                if (c.DataSourceField == dataSourceField)
                {
                    ca = c;
                    break;
                }
            }
            return ca;
        }

        /// <summary>
        /// Read-only; casts the stored item and throws ArgumentOutOfRangeException for an index
        /// outside the list.
        /// </summary>
        public CellsAttribute this[int index]
        {
            get
            {
                return (CellsAttribute)this.List[index];
            }
        }

    }
}
