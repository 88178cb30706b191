/*
 * Keeps Chart objects in an untyped list where duplicates are allowed, and removes a chart by
 * reference rather than by ID.
 */
namespace ExcelAddIn1
{
    public class ChartCollection : System.Collections.CollectionBase
    {
        public void Add(Chart chart)
        {
            this.List.Add(chart);
        }

        public void Remove(Chart chart)
        {
            this.List.Remove(chart);
        }

        /// <summary>
        /// Returns the first chart in the passed collection whose ID equals id under ordinal
        /// comparison, or null. A null id matches only a chart whose ID is null.
        /// </summary>
        public Chart Find(ChartCollection chartCollection, string id)
        {
            Chart ch = null;
            foreach (Chart c in chartCollection)
            {
                if (c.ID == id)
                {
                    ch = c;
                    break;
                }
            }
            return ch;
        }
    }
}
