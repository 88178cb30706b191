/*
 * Subclasses DataSourceControl.TreeNodeL without adding any members.
 */
namespace ExcelAddIn1
{
    public class TreeNodeCompt : DataSourceControl.TreeNodeL
    {
    }
}
