// Stands in for the members of the Office add-in ribbon model (Microsoft.Office.Tools.Ribbon) that the VB Excel
// add-in's old-style ribbon (005_ExcelAddIn/src/ExcelAddIn/Ribbon3.Designer.vb) sets, beside Ribbon.cs. Not the runtime.
using Microsoft.Office.Core;

namespace Microsoft.Office.Tools.Ribbon
{
    public partial class RibbonSplitButton
    {
        /// <summary>The size of the items of its menu.</summary>
        public RibbonControlSize ItemSize { get; set; }
    }
}
