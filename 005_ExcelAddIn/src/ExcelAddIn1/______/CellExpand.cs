/*
 * A plain settable record for one cell: a component flag and name, ID, data-source field, type,
 * formula and current hang/lie position.
 */
using System;

namespace ExcelAddIn1.单元格属性类
{
    public class CellExpand
    {
        public bool Components { get; set; }
        public string ComponentName { get; set; }
        public string ID { get; set; }
        public string DataSourceField { get; set; }
        public string Type { get; set; }
        public int CurrentHang { get; set; }        
        public string Formula { get; set; }
        public int CurrentLie { get; set; }

    }
}
