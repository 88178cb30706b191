/*
 * Startup half of the add-in class. It places the parameter file in a folder next to the add-in
 * assembly and reads connection settings at load. It then subscribes handlers to Excel's
 * selection-change, workbook-open and workbook-before-close events, and supplies the ribbon.
 */
using System;
using System.IO;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1
{
    public sealed partial class ThisAddIn
    {
        /// <summary>
        /// 组件目录：插件所在目录下的ComponentsDir（参数文件和组件模型）
        /// </summary>
        public static readonly string ComponentsDir = Path.Combine(Path.GetDirectoryName(typeof(ThisAddIn).Assembly.Location), "ComponentsDir");

        /// <summary>
        /// 报表参数文件
        /// </summary>
        public static readonly string InitParameterPath = Path.Combine(ComponentsDir, "InitParameter.xml");

        /// <summary>
        /// 启动：读取连接参数，挂上Excel的事件
        /// </summary>
        private void ThisAddIn_Startup(object sender, EventArgs e)
        {
            // Settings are read before any handler is attached, so the handlers can rely on them
            // being loaded.
            InitConnect();
            Application.SheetSelectionChange += new Excel.AppEvents_SheetSelectionChangeEventHandler(Worksheet_DYLHSelectionChange);
            Application.WorkbookBeforeClose += new Excel.AppEvents_WorkbookBeforeCloseEventHandler(eventInterface_WorkbookBeforeClose);
            Application.WorkbookOpen += new Excel.AppEvents_WorkbookOpenEventHandler(eventInterface_WorkbookOpen);
        }

        /// <summary>
        /// 插件的功能区
        /// </summary>
        protected override Microsoft.Office.Tools.Ribbon.IRibbonExtension[] CreateRibbonObjects()
        {
            // The MyRibbon created here is the one ThisRibbonCollection later finds in Ribbons.
            return new Microsoft.Office.Tools.Ribbon.IRibbonExtension[] { new MyRibbon() };
        }
    }
}
