/*
 * Stores a chart's name, field, title and type as four plain strings. Each value starts as null
 * and is kept exactly as assigned, with no checks or conversion.
 */
namespace ExcelAddIn1
{
    /// <summary>
    /// Excel统计图的属性
    /// </summary>
    public class ChartAttribute
    {
        private string name;
        private string field;
        private string title;
        private string type;

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        public string Field
        {
            get { return field; }
            set { field = value; }
        }

        public string Title
        {
            get { return title; }
            set { title = value; }
        }

        public string Type
        {
            get { return type; }
            set { type = value; }
        }
    }
}
