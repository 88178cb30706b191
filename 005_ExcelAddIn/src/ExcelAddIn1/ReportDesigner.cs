namespace ExcelAddIn1
{
    /// <summary>
    /// 报表设计对象的基类
    /// </summary>
    public class ReportDesigner
    {
    }
}
