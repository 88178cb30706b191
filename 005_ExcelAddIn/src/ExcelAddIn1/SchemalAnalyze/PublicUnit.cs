/*
 * Plain data model of a parsed report form. A SingleTable holds Column widths and Rows, each Row
 * holds Cells, and a Cell carries span, style and formula plus an EntityDesc describing its
 * content. A cell can also nest tab pages or a grid area from BaseUnit. An EntityDesc can point to
 * a Component whose mapped methods carry untyped argument values. The types here have no behaviour
 * beyond field initialisers: every list and dictionary field starts empty, while entityDesc,
 * GridView and EntityControl start null.
 */
using System.Collections.Generic;
using SchemalAnalyze.BaseUnit;

namespace SchemalAnalyze.PublicUnit
{
    public class PublicClass
    {
        public enum EntityType
        {
            Text,
            DataSource,
            Component,
            GridArea
        }
    }

    /// <summary>
    /// 一张表单
    /// </summary>
    public class SingleTable
    {
        public string Caption;
        public int ColCount;
        public List<Column> Columns = new List<Column>();
        public List<Row> Rows = new List<Row>();
    }

    public class Column
    {
        /// <summary>
        /// 列宽
        /// </summary>
        public float Pound;
    }

    public class Row
    {
        public int RowIndex;
        /// <summary>
        /// 行高
        /// </summary>
        public float Pound;
        public List<Cell> Cells = new List<Cell>();
    }

    public class Cell
    {
        public int ColumnIndex;
        /// <summary>
        /// Spans default to 1, so a cell merged with nothing covers only its own row and column.
        /// </summary>
        public int RowSpan = 1;
        public int ColSpan = 1;
        public string StyleId;
        public string Formula;
        public EntityDesc entityDesc;
        public List<RepTabPage> TablePages = new List<RepTabPage>();
        public GridElement GridView;
    }

    /// <summary>
    /// 单元格内容描述
    /// </summary>
    public class EntityDesc
    {
        public PublicClass.EntityType EntityType;
        /// <summary>
        /// Value starts as an empty string, not null.
        /// </summary>
        public object Value = "";
        public string SJYID;
        public string FieldName;
        public Component EntityControl;
    }

    /// <summary>
    /// 单元格上的组件
    /// </summary>
    public class Component
    {
        public string Name;
        public string AssemblyName;
        public Dictionary<string, string> Attributes = new Dictionary<string, string>();
        public List<Method> MethodMaps = new List<Method>();
    }

    public class Method
    {
        public string MapName;
        public List<MethodValue> methodValues = new List<MethodValue>();
    }

    public class MethodValue
    {
        public object value;

        public MethodValue(object value)
        {
            this.value = value;
        }
    }
}
