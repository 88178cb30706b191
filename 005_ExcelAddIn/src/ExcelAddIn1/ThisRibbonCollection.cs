/*
 * Gives typed access to the add-in's MyRibbon: the first such ribbon in its Ribbons, or null if
 * there is none.
 */
using System.Linq;

namespace ExcelAddIn1
{
    /// <summary>
    /// 插件的功能区（由宿主在加载插件时创建）
    /// </summary>
    internal sealed partial class ThisRibbonCollection
    {
        internal MyRibbon MyRibbon
        {
            get { return Globals.ThisAddIn.Ribbons.OfType<MyRibbon>().FirstOrDefault(); }
        }
    }
}
