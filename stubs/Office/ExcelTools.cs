// Stands in for the Excel add-in runtime (Microsoft.Office.Tools.Excel): the factory an Excel add-in's ThisAddIn is made with.
namespace Microsoft.Office.Tools.Excel
{
    public partial class ApplicationFactory : Microsoft.Office.Tools.Factory { }
}
