/*
 * Describes editors for a report, a data source and one data source attribute; the attribute
 * method also takes two integers and a mouse value.
 */
namespace ExcelAddIn1
{
    interface IAttributeEditor
    {
        /// <summary>
        /// ŔůÎŞ±¨±íĚáą©żÉŔŠŐąµÄ˝çĂć˝Ó¶ÚŁ¬˛»ÄÜĚîłýŁ¬ÓÖµČÓÚżŐ˝Ó¶Ú
        /// </summary>
        void EditReport(Report rp);

        /// <summary>
        /// ŔůÎŞĘýľÝÔ´Ěáą©żÉŔŠŐąµÄ˝çĂć˝Ó¶ÚŁ¬˛»ÄÜĚîłýŁ¬ÓÖµČÓÚżŐ˝Ó¶Ú
        /// </summary>
        void EditDataSource(DataSource dataSource);

        /// <summary>
        /// ŔůÎŞ×Ö¶Îµ±Ç°ĘýľÝĚáą©żÉŔŠŐąµÄ˝çĂć˝Ó¶ÚŁ¬˛»ÄÜĚîłýŁ¬ÓÖµČÓÚżŐ˝Ó¶Ú
        /// </summary>
        void EditDataSourceAttritute(DataSource dataSource, DataSourceAttribute dataSourceAttribute, int i,int j,int mouse);

    }
}
