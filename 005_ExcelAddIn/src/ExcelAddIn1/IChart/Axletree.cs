/*
 * Holds one chart axis as string properties only. This lets ChartDesignFrom fill every property
 * with empty text and write each one as a Name/Value pair by reflection.
 */
namespace IChart
{
    /// <summary>
    /// 统计图的坐标轴
    /// </summary>
    public class Axletree
    {
        public string ZID { get; set; }
        public string ZBT { get; set; }
        public string SFXS { get; set; }
        public string ZDJS { get; set; }
        public string KSWZ { get; set; }
        public string JSWZ { get; set; }
        public string ZDKD { get; set; }
        public string ZXKD { get; set; }
        public string KDZL { get; set; }
        public string ZWZBFB { get; set; }
        public string KDSFFX { get; set; }
        public string SFHX { get; set; }
        public string ZBTFX { get; set; }
        public string SFDZ { get; set; }
        public string SFJX { get; set; }
        public string SFXSBT { get; set; }
        public string ZKDZJL { get; set; }
        public string XSZKD { get; set; }

        public override string ToString()
        {
            // Returns the axis title, or empty text when ZBT is null, so the collapsed axis row in
            // the PropertyGrid shows the title.
            return ZBT ?? "";
        }
    }
}
