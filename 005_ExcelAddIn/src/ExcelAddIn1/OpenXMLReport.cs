/*
 * Loads a report template, either fetched from a server by template ID or passed in as XML, and
 * draws every table it describes into new worksheets of the running Excel instance. Start parses
 * the style sections of the template's "wjnr" payload into five lookup collections. DrawWorkSheet
 * then walks the parsed tables, and AntRows and its helpers merge cells, write text, "~" field
 * placeholders and formulas, apply styles through SetCellStyle, and record each drawn cell and
 * grid area under an id of the form "caption,row,column". Afterwards the data sources named in the
 * add-in's DataSource setting are fetched and turned into a Report and a tree control. Start must
 * run before DrawWorkSheet, because SetCellStyle reads the style collections. All of this state
 * lives in the instance's fields and is handed to Globals.ThisAddIn only when drawing succeeds.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Microsoft.Office.Interop.Excel;
using System.IO;
using SchemalAnalyze;
using System.Reflection;
using Microsoft.Office.Core;
using ExcelAddIn1.单元格属性类;
using ExcelAddIn1;
using System.Data;
using IChart;
using Office = Microsoft.Office.Core;
using DevExpress.XtraEditors;
using Microsoft.Office.Tools.Excel.Extensions;
using DataTable = System.Data.DataTable;
using PublicUnit = SchemalAnalyze.PublicUnit;
using BaseUnit = SchemalAnalyze.BaseUnit;

namespace ExcelAddIn1
{
    /// <summary>
    /// One instance per opened report: either constructor runs the whole load, from parsing through
    /// drawing and publishing, so the object holds the style, cell and grid state of one template.
    /// </summary>
    public class OpenXMLReport
    {
        /// <summary>
        /// The full envelope XML. Start and DrawWorkSheet read the escaped payload in its "wjnr"
        /// child, and AddDataSource reads the "zymc", "wj_id" and "zyms" children straight from the
        /// envelope.
        /// </summary>
        string RepXml = "";
        /// <summary>
        /// Caption of the table being drawn. It forms the first part of every cell, grid, head,
        /// field and foot id, so sheet "Sales", row 3, column 2 gives "Sales,3,2". DrawWorkSheet
        /// must set it before calling AntRows.
        /// </summary>
        string worksheetindex = "";
        /// <summary>
        /// One row per data source (auto ID, sjy_id, title). CreateDataSourceTable makes sjy_id the
        /// primary key, so GetSjyXml can look up an id with Rows.Contains.
        /// </summary>
        DataTable dataTableDatasource;
        /// <summary>
        /// One row per field of a data source (auto ID, sjy_id, SXID, MC). The table has no key, so
        /// one sjy_id can own many rows.
        /// </summary>
        DataTable dataTableDatasourceAttr;
        /// <summary>
        /// Fonts, borders, text styles, background colours and composite styles are filled by Start
        /// and looked up by ID in SetCellStyle.
        /// </summary>
        FontCollection fontcollection = new FontCollection();
        BordersCollection bordersCollection = new BordersCollection();
        TextStyleCollection textStyleCollection = new TextStyleCollection();
        BgColorCollection bgColorCollection = new BgColorCollection();
        StylesCollection stylesCollection = new StylesCollection();
        /// <summary>
        /// Field initializers run before the constructor body, so this reads the static
        /// GongNengHanshu.ImgClsCollection before GetRepIcomRoce is called on the template.
        /// </summary>
        ImageClassCollection imageClassCollection = ExcelAddIn1.GongNengHanshu.ImgClsCollection;
        /// <summary>
        /// Gets one entry per grid that AntRows draws. The constructors hand it to the attribute
        /// editor after drawing succeeds.
        /// </summary>
        GridAreaCollection gridAreaCollection = new GridAreaCollection();
        /// <summary>
        /// InitDataSource fills it in the order of the data-source table, and AddDataSource copies
        /// it into the Report.
        /// </summary>
        public List<DataSource> vDataSourceCollection = new List<DataSource>();
        /// <summary>
        /// Gets one record per drawn cell, keyed "caption,row,column". It holds the cell type code,
        /// its position and any data-source field, and is published to
        /// Globals.ThisAddIn.vCellsAttributeCollection.
        /// </summary>
        CellsAttributeCollection cellsAttributeCollection = new CellsAttributeCollection();
        /// <summary>
        /// Data-source ids split from Globals.ThisAddIn.DataSource in DrawWorkSheet.
        /// </summary>
        private List<string> sjylist = new List<string>();
        public delegate void dSaveProgress(long total, long current);


        #region 构造函数


        /// <summary>
        ///  提供软件第一次调用
        /// </summary>
        /// <param name="BBID">报表模板ID</param>
        public OpenXMLReport(string BBID)
        {
            // The shared communication object returned by GetInstance. It fetches the template XML
            // for BBID from the server set by the add-in's IP, Service and Port.
            DataCommunications.DataCommunication vDataCommunication = DataCommunications.DataCommunication.GetInstance();
            //根据报表ID得到对应的XML
            RepXml = vDataCommunication.GetResource(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, BBID);
            vDataCommunication.GetResourceVersionList(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port,"xml");
            //初始化数据源
            CreateDataSourceTable();
            CreateDataSourceAttribute();
            GongNengHanshu.GetRepIcomRoce(RepXml);
            // Start must come first: SetCellStyle, which runs inside DrawWorkSheet, finds nothing
            // to apply if the style collections are empty.
            Start(RepXml);

            // The collections are published only when drawing returns true. The grid collection is
            // attached to the DataSourceControl that AddDataSource created during DrawWorkSheet,
            // not to any earlier control.
            if (DrawWorkSheet(RepXml))
            {
                // The add-in now shares this instance's collection object, so later edits through
                // the add-in see the cells recorded here.
                Globals.ThisAddIn.vCellsAttributeCollection = cellsAttributeCollection;
                Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection = gridAreaCollection;
             }
        }
        /// <summary>
        /// 加载本地报表
        /// </summary>
        /// <param name="xml">本地报表XML</param>
        /// <param name="local">无意义</param>
        public OpenXMLReport(string xml, bool local)
        {
            // Same sequence as the server constructor, but the template XML comes from the caller
            // and nothing is fetched for it. The bool only selects this overload.
            RepXml = xml;
            //初始化数据源
            CreateDataSourceTable();
            CreateDataSourceAttribute();
            GongNengHanshu.GetRepIcomRoce(RepXml);
            Start(RepXml);

            if (DrawWorkSheet(RepXml))
            {
                Globals.ThisAddIn.vCellsAttributeCollection = cellsAttributeCollection;
                Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection = gridAreaCollection;
            }
        }
        /// <summary>
        /// 获取外观描述文件并添加到一系列集合当中
        /// </summary>
        /// <param name="RepXml">报表XML</param>
        public void Start(string RepXml)
        {
            try
            {
                // The envelope is parsed first. The text value of its first "wjnr" child is itself
                // XML and is parsed a second time. If there is no "wjnr", First() throws and the
                // catch below reports it.
                XElement MessageBodyXe = XElement.Parse(RepXml);
                MessageBodyXe = XElement.Parse((from el in MessageBodyXe.Elements("wjnr")
                                                select el).First().Value);

                // Each section (Fonts, Borders, TextStyles, BackgroundColors, Styles) is required.
                // A missing section makes Element return null, and the dereference throws, so
                // parsing stops there and every later collection stays empty.
                var Fonts = from el in MessageBodyXe.Element("Fonts").Elements("Font")
                            select (el);

                foreach (XElement Font in Fonts)
                {
                    FontClass fontclass = new FontClass();
                    // ID, Color, Family and Size must be present, because reading Value on a
                    // missing attribute throws. Style is the only optional attribute.
                    fontclass.ID = Font.Attribute("ID").Value;
                    fontclass.Color = Font.Attribute("Color").Value;
                    fontclass.Family = Font.Attribute("Family").Value;
                    fontclass.Size = Font.Attribute("Size").Value;
                    if (Font.Attribute("Style") != null)
                    {
                        fontclass.Style = Font.Attribute("Style").Value;
                    }
                    fontcollection.Add(fontclass);
                }
                var rborders = from el in MessageBodyXe.Element("Borders").Elements("Border")
                               select (el);

                // Each Border becomes exactly four BorderClass entries in the fixed order left,
                // top, right, bottom. SetCellStyle reads them by index 0 to 3 in that order.
                foreach (XElement Border in rborders)
                {
                    BordersClass borders = new BordersClass();
                    List<BorderClass> fourborder = new List<BorderClass>();
                    borders.ID = Border.Attribute("ID").Value;
                    if (Border.Element("LeftBorder") != null)
                    {
                        BorderClass leftborder = new BorderClass();
                        leftborder.Color = Border.Element("LeftBorder").Attribute("Color").Value;
                        leftborder.LineStyle = Border.Element("LeftBorder").Attribute("LineStyle").Value;
                        leftborder.Weight = Border.Element("LeftBorder").Attribute("Weight").Value;
                        fourborder.Add(leftborder);
                    }
                    else
                    {
                        // A missing side gets Color "0", LineStyle "-1" and Weight "1".
                        // SetCellStyle maps these to no line and a thin weight, so the side is
                        // drawn without a line.
                        fourborder.Add(new BorderClass { Color = "0", LineStyle = "-1", Weight = "1" });
                    }
                    if (Border.Element("TopBorder") != null)
                    {
                        BorderClass topborder = new BorderClass();
                        topborder.Color = Border.Element("TopBorder").Attribute("Color").Value;
                        topborder.LineStyle = Border.Element("TopBorder").Attribute("LineStyle").Value;
                        topborder.Weight = Border.Element("TopBorder").Attribute("Weight").Value;
                        fourborder.Add(topborder);
                    }
                    else
                    {
                        fourborder.Add(new BorderClass { Color = "0", LineStyle = "-1", Weight = "1" });
                    }
                    if (Border.Element("RightBorder") != null)
                    {
                        BorderClass rightborder = new BorderClass();
                        rightborder.Color = Border.Element("RightBorder").Attribute("Color").Value;
                        rightborder.LineStyle = Border.Element("RightBorder").Attribute("LineStyle").Value;
                        rightborder.Weight = Border.Element("RightBorder").Attribute("Weight").Value;
                        fourborder.Add(rightborder);
                    }
                    else
                    {
                        fourborder.Add(new BorderClass { Color = "0", LineStyle = "-1", Weight = "1" });
                    }
                    if (Border.Element("BottomBorder") != null)
                    {
                        BorderClass bottomborder = new BorderClass();
                        bottomborder.Color = Border.Element("BottomBorder").Attribute("Color").Value;
                        bottomborder.LineStyle = Border.Element("BottomBorder").Attribute("LineStyle").Value;
                        bottomborder.Weight = Border.Element("BottomBorder").Attribute("Weight").Value;
                        fourborder.Add(bottomborder);
                    }
                    else
                    {
                        fourborder.Add(new BorderClass { Color = "0", LineStyle = "-1", Weight = "1" });
                    }
                    borders.FourSideBorder = fourborder;
                    bordersCollection.Add(borders);
                }

                var rTextStyles = from el in MessageBodyXe.Element("TextStyles").Elements("TextStyle")
                                  select (el);
                foreach (XElement TextStyle in rTextStyles)
                {
                    TextStyleClass textstyle = new TextStyleClass();
                    textstyle.ID = TextStyle.Attribute("ID").Value;
                    textstyle.Align = TextStyle.Attribute("Align").Value;
                    textstyle.Valign = TextStyle.Attribute("Valign").Value;
                    // WordWrap is kept as text. SetCellStyle later passes it to Convert.ToBoolean,
                    // which accepts only "True" or "False", in any letter case.
                    textstyle.WordWrap = TextStyle.Attribute("WordWrap").Value;

                    textStyleCollection.Add(textstyle);
                }

                var rBackgroundColors = from el in MessageBodyXe.Element("BackgroundColors").Elements("BackgroundColor")
                                        select (el);
                foreach (XElement BackgroundColor in rBackgroundColors)
                {
                    BgColorClass bgcolor = new BgColorClass();
                    bgcolor.ID = BackgroundColor.Attribute("ID").Value;
                    bgcolor.BackgroundColor = BackgroundColor.Attribute("Color").Value;

                    bgColorCollection.Add(bgcolor);
                }

                var rStyles = from el in MessageBodyXe.Element("Styles").Elements("Style")
                              select (el);
                foreach (XElement Style in rStyles)
                {
                    // A composite style holds only the IDs of a background, border, font, image
                    // style and text alignment. SetCellStyle resolves each ID through its own
                    // collection, and all six attributes must be present.
                    Styles style = new Styles();
                    style.ID = Style.Attribute("ID").Value;
                    style.BackgroundID = Style.Attribute("BackgroundID").Value;
                    style.BorderID = Style.Attribute("BorderID").Value;
                    style.FontID = Style.Attribute("FontID").Value;
                    style.ImageStyleID = Style.Attribute("ImageStyleID").Value;
                    style.TextAlignID = Style.Attribute("TextAlignID").Value;

                    stylesCollection.Add(style);
                }
            }
            catch (Exception ex)
            {
                // Any parse error is shown and swallowed. The constructor still goes on to
                // DrawWorkSheet with whatever collections were filled before the error.
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// 向Excel表格里面填写报表内容
        /// </summary>
        /// <param name="RepXml">报表XML</param>
        /// <returns></returns>

        #endregion
        public bool DrawWorkSheet(string RepXml)
        {
            try
            {
                // The same "wjnr" payload is parsed again, and its inner XML text is given to
                // AnalyzeUnit, whose MultiTable lists the tables to draw.
                XElement xe = XElement.Parse(RepXml);
                xe = XElement.Parse((from el in xe.Elements("wjnr")
                                     select el).First().Value);
                AnalyzeUnit analyzeUnit = new AnalyzeUnit();
                analyzeUnit.DoWork(xe.ToString());
                // Each SingleTable becomes one worksheet named after its Caption.
                foreach (PublicUnit.SingleTable single in analyzeUnit.MultiTable)
                {
                    worksheetindex = single.Caption;
                    // IfReName returns an empty string when no sheet has this name. Otherwise the
                    // whole table is skipped, after a message, and none of its cells or grids are
                    // recorded.
                    if (IfReName(worksheetindex) =="")
                    {
                        object missing = System.Reflection.Missing.Value;
                        // With every argument Missing, Excel inserts the new sheet before the
                        // active one and activates it. The code then takes ActiveSheet as the new
                        // sheet, and every drawing helper writes to ActiveSheet, so the active
                        // sheet must not change while AntRows runs.
                        Globals.ThisAddIn.Application.Worksheets.Add(missing, missing, missing, missing);
                        Microsoft.Office.Interop.Excel.Worksheet ws = (Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
                        // Excel rejects sheet names it does not allow by throwing. The outer catch
                        // then ends the whole drawing and returns false.
                        ws.Name = worksheetindex;
                        // Cells are drawn before column widths are set. Both use the sheet that
                        // the name was just assigned to.
                        AntRows(single.Rows);//开始写每个单元格上的数据
                        int i;
                        // Table column i (0-based) sets the width of sheet column i+1 from its
                        // Pound value. Only the first ColCount columns are sized.
                        for (i = 0; i < single.ColCount; i++)
                        {
                            ((Microsoft.Office.Interop.Excel.Range)ws.Columns[i + 1, missing]).ColumnWidth = single.Columns[i].Pound;//设置列宽
                        }
                    }
                    else
                    {
                        XtraMessageBox.Show("Excel已经存在名为【" + worksheetindex + "】的表单，请删除该名单在，再打开报表");
                    }
                }

                // Ids are comma-separated. Each listed id is requested from the server, and
                // GetSjyXml adds only the first occurrence of an id to the tables.
                sjylist = Globals.ThisAddIn.DataSource.Split(',').ToList();
                if (sjylist.Count > 0)
                {
                    foreach (string sjyid in sjylist)
                    {
                        // GetSjyXml catches nothing. A failed request or bad reply reaches the
                        // outer catch, which returns false before the data sources and tree are
                        // built.
                        GetSjyXml(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, Globals.ThisAddIn.XTID, sjyid);
                    }
                    // InitDataSource must run after every id has been fetched, because it converts
                    // both tables into DataSource objects in one pass. AddDataSource then builds
                    // the report tree from that list.
                    InitDataSource();
                    AddDataSource();
                }
                else
                {
                    AddDataSource();
                }
                // Returns true even when some tables were skipped for a name clash, or when
                // AntRows caught an error inside a sheet.
                return true;
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show("初始化Excel表格失败:" + ex.Message);
                // False makes the constructor leave the global cell and grid collections as they
                // were.
                return false;
            }
        }


        #region 创建数据源数据结构
        /// <summary>
        /// 检查将要添加的表单是否已经存在
        /// </summary>
        /// <param name="name">字符</param>
        /// <returns></returns>
        private string IfReName(string name)
        {
            // Worksheets is 1-based, so the loop runs from 1 to Count. It returns the name on the
            // first sheet whose Name is the same string, and otherwise returns an empty string.
            int i = Globals.ThisAddIn.Application.Worksheets.Count;
            string s = "";
            for (int x = 1; x <= i; x++)
            {
                Worksheet ws = (Worksheet)Globals.ThisAddIn.Application.Worksheets[x];
                if (name ==ws.Name)
                {
                    s = name;
                    break;
                }
            }
            return s;

        }
        /// <summary>
        /// 创建数据源数据表结构
        /// </summary>
        private void CreateDataSourceTable()
        {
            // Rows are added with null in ID, so the auto-increment gives 1, 2, 3 in order of
            // arrival.
            dataTableDatasource = new DataTable();
            dataTableDatasource.Columns.Add("ID", System.Type.GetType("System.Int32"));
            dataTableDatasource.Columns[0].AutoIncrement = true;
            dataTableDatasource.Columns[0].AutoIncrementSeed = 1;
            dataTableDatasource.Columns[0].AutoIncrementStep = 1;
            dataTableDatasource.Columns.Add("sjy_id", System.Type.GetType("System.String"));
            dataTableDatasource.Columns.Add("title", System.Type.GetType("System.String"));
            DataColumn[] PrimaryKeyColumnss = new DataColumn[1];
            PrimaryKeyColumnss[0] = dataTableDatasource.Columns["sjy_id"];
            // Rows.Contains(key) needs a primary key, so this key on sjy_id is what lets GetSjyXml
            // test for an id that is already loaded.
            dataTableDatasource.PrimaryKey = PrimaryKeyColumnss;
        }
        /// <summary>
        /// 创建数据源属性数据表结构
        /// </summary>
        private void CreateDataSourceAttribute()
        {
            // Same auto-increment ID as the data-source table, but with no primary key, because
            // each data source has many fields.
            dataTableDatasourceAttr = new DataTable();
            dataTableDatasourceAttr.Columns.Add("ID", System.Type.GetType("System.Int32"));
            dataTableDatasourceAttr.Columns[0].AutoIncrement = true;
            dataTableDatasourceAttr.Columns[0].AutoIncrementSeed = 1;
            dataTableDatasourceAttr.Columns[0].AutoIncrementStep = 1;
            dataTableDatasourceAttr.Columns.Add("sjy_id", System.Type.GetType("System.String"));
            dataTableDatasourceAttr.Columns.Add("SXID", System.Type.GetType("System.String"));
            dataTableDatasourceAttr.Columns.Add("MC", System.Type.GetType("System.String"));
        }
        #endregion


        #region 获取数据源数据
        /// <summary>
        /// 获取数据源数据
        /// </summary>
        /// <param name="ip">IP</param>
        /// <param name="svs">服务名</param>
        /// <param name="port">端口号</param>
        /// <param name="xtid">系统ID</param>
        /// <param name="sjyid">数据源ID</param>
        private void GetSjyXml(string ip, string svs, string port, string xtid, string sjyid)
        {
            DataCommunications.DataCommunication vDataCommunication = DataCommunications.DataCommunication.GetInstance();
            // The reply must have a "model-info" element with a "title". First() throws without
            // it, and the exception passes to DrawWorkSheet.
            string resultsjy = vDataCommunication.GetDataObjectInputModel(ip, svs, port, xtid, sjyid);
            XElement xerootsjy = XElement.Parse(resultsjy);
            XElement xesjy = (from el in xerootsjy.Elements("model-info")
                              select el).First();
            string sjymc = xesjy.Element("title").Value;
            // The server is asked even for an id that is already loaded. Only the first reply for
            // an id adds a data-source row and its field rows.
            if (!dataTableDatasource.Rows.Contains(sjyid))
            {
                dataTableDatasource.Rows.Add(null, sjyid, sjymc);
                // Fields are read only when an "attributions" element exists. Every field needs
                // SXID and MC attributes, or reading Value throws.
                if (xerootsjy.Element("attributions") != null && xerootsjy.Element("attributions").Elements("field") != null)
                {
                    var entity_col_att = from el in xerootsjy.Element("attributions").Elements("field")
                                         select (el);
                    if (entity_col_att.Count() > 0)
                    {
                        foreach (XElement colatt in entity_col_att)
                        {
                            //字段ID
                            string sxid = colatt.Attribute("SXID").Value;
                            //字段名称
                            string mc = colatt.Attribute("MC").Value;
                            // The null ID lets the auto-increment column number the field row.
                            // sjy_id links it back to its data source for InitDataSource.
                            dataTableDatasourceAttr.Rows.Add(null, sjyid, sxid, mc);
                        }
                    }
                }
            }
        }
        #endregion


        #region 初始化数据源ID和数据源属性ID
        /// <summary>
        /// 初始化数据源ID和数据源属性ID
        /// </summary>
        private void InitDataSource()
        {
            try
            {
                // For each data-source row, every field row is scanned and the ones with the same
                // sjy_id are kept. The work grows with data sources times fields.
                for (int k = 0; k < dataTableDatasource.Rows.Count; k++)
                {
                    DataSource ds = new DataSource();
                    ds.SJY_ID = dataTableDatasource.Rows[k]["sjy_id"].ToString();
                    ds.SJYMC = dataTableDatasource.Rows[k]["title"].ToString();
                    for (int j = 0; j < dataTableDatasourceAttr.Rows.Count; j++)
                    {
                        // Field rows with a blank or whitespace SXID are left out of the data
                        // source's attributes.
                        if (ds.SJY_ID == dataTableDatasourceAttr.Rows[j]["sjy_id"].ToString() && dataTableDatasourceAttr.Rows[j]["SXID"].ToString().Trim() != "")
                        {
                            DataSourceAttribute dsAttr = new DataSourceAttribute();
                            dsAttr.SXID = dataTableDatasourceAttr.Rows[j]["SXID"].ToString();
                            dsAttr.MC = dataTableDatasourceAttr.Rows[j]["MC"].ToString();
                            ds.DsAttributes.Add(dsAttr);
                        }
                    }
                    // The list starts empty in a new instance, so inserting at k keeps the table's
                    // row order.
                    vDataSourceCollection.Insert(k, ds);
                }
            }
            catch (Exception ex)
            {
                // On an error, the data sources built before it stay in the list, and
                // AddDataSource still runs.
                DevExpress.XtraEditors.XtraMessageBox.Show("初始化数据源：" + ex.Message);
            }

        }
        #endregion


        #region 数据源树方法
        /// <summary>
        /// 增加数据源树
        /// </summary>
        private void AddDataSource()
        {
            try
            {
                // Report metadata comes from the outer envelope, not from the "wjnr" payload:
                // "zymc", "wj_id" and "zyms" must all exist, or First() throws and the catch below
                // reports it.
                XElement rootRep = XElement.Parse(RepXml);
                Report rp = new Report();
                rp.BBMC = (from el in rootRep.Elements("zymc") select el).First().Value;
                // The file id goes to the ribbon, which keeps it apart from the Report object.
                Globals.Ribbons.MyRibbon.Wjid = (from el in rootRep.Elements("wj_id") select el).First().Value;
                rp.BBGS = "Excel";
                rp.WJM = (from el in rootRep.Elements("zyms") select el).First().Value;
                for (int i = 0; i < vDataSourceCollection.Count; i++)
                {
                    rp.DataSources.Add(vDataSourceCollection[i]);
                }
                // A new DataSourceControl replaces the global one for each opened report. The
                // constructor later sets vGridAreaCollection on this new control.
                Globals.ThisAddIn.vDataUserControl = new DataSourceControl();
                Globals.ThisAddIn.vDataUserControl.Rep = rp;
                Globals.ThisAddIn.vDataUserControl.vAttributeEditor.Rep = rp;
                Globals.ThisAddIn.vDataUserControl.vAttributeEditor.RepId = rp.BB_ID;
                Globals.ThisAddIn.report = rp;
                // The tree is built only after all data sources are copied into rp, so every
                // loaded source appears in it.
                Globals.ThisAddIn.vDataUserControl.TreeViewCreated(rp);
                Globals.ThisAddIn.vDataUserControl.treeViewRep.ExpandAll();
            }
            catch (Exception ex)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show("增加数据源：" + ex.Message);
            }

        }
        #endregion


        #region 软件设置单元格格式
        /// <summary>
        /// 软件部分设置格式
        /// </summary>
        /// <param name="startcell">起始单元格</param>
        /// <param name="endcell">结束单元格</param>
        /// <param name="styleid">样式ID</param>
        private void SetCellStyle(Microsoft.Office.Interop.Excel.Range startcell, Microsoft.Office.Interop.Excel.Range endcell, string styleid)
        {
            try
            {
                // A missing style returns null and the range is left unstyled. The range covers
                // startcell to endcell on the active sheet, so one style covers a whole merged
                // block.
                Styles style = stylesCollection.Find(stylesCollection, styleid);
                Microsoft.Office.Interop.Excel.Range oRng = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).get_Range(startcell, endcell);
                if (style != null)
                {
                    FontClass fontclass = fontcollection.Find(fontcollection, style.FontID);
                    if (fontclass != null)
                    {
                        // Empty or null font values are skipped, so Excel keeps its current
                        // setting for that property.
                        if (fontclass.Family != null && fontclass.Family != "")
                        {
                            oRng.Font.Name = fontclass.Family;
                        }
                        if (fontclass.Size != null && fontclass.Size != "")
                        {
                            oRng.Font.Size = fontclass.Size;
                        }
                        if (fontclass.Color != null && fontclass.Color != "")
                        {
                            oRng.Font.Color = fontclass.Color;
                        }
                        // Style letters are tested by substring and case matters, so "BI" makes
                        // the text bold and italic. Flags are only ever switched on here, never
                        // off.
                        if (fontclass.Style != null)
                        {
                            if (fontclass.Style.Contains("B"))
                            {
                                oRng.Font.Bold = true;
                            }
                            if (fontclass.Style.Contains("I"))
                            {
                                oRng.Font.Italic = true;
                            }
                            if (fontclass.Style.Contains("U"))
                            {
                                oRng.Font.Underline = true;
                            }
                        }
                    }

                    BordersClass borderclass = bordersCollection.Find(bordersCollection, style.BorderID);
                    // Start always stores four sides, so a non-empty list can be indexed 0 (left),
                    // 1 (top), 2 (right) and 3 (bottom).
                    if (borderclass != null && borderclass.FourSideBorder != null && borderclass.FourSideBorder.Count > 0)
                    {
                        oRng.Borders[XlBordersIndex.xlEdgeLeft].Color = borderclass.FourSideBorder[0].Color;
                        oRng.Borders[XlBordersIndex.xlEdgeLeft].Weight = SetBorderWeight(borderclass.FourSideBorder[0].Weight);
                        // LineStyle "1" gives a continuous line and "-1" gives none. Any other
                        // value falls to a dashed style, which is xlDash for the left, top and
                        // right edges.
                        if (borderclass.FourSideBorder[0].LineStyle == "1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeLeft].LineStyle = XlLineStyle.xlContinuous;
                        }
                        else if (borderclass.FourSideBorder[0].LineStyle == "-1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeLeft].LineStyle = XlLineStyle.xlLineStyleNone;
                        }
                        else
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeLeft].LineStyle = XlLineStyle.xlDash;
                        }
                        oRng.Borders[XlBordersIndex.xlEdgeTop].Color = borderclass.FourSideBorder[1].Color;
                        oRng.Borders[XlBordersIndex.xlEdgeTop].Weight = SetBorderWeight(borderclass.FourSideBorder[1].Weight);
                        if (borderclass.FourSideBorder[1].LineStyle == "1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeTop].LineStyle = XlLineStyle.xlContinuous;
                        }
                        else if (borderclass.FourSideBorder[1].LineStyle == "-1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeTop].LineStyle = XlLineStyle.xlLineStyleNone;
                        }
                        else
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeTop].LineStyle = XlLineStyle.xlDash;
                        }

                        oRng.Borders[XlBordersIndex.xlEdgeRight].Color = borderclass.FourSideBorder[2].Color;
                        oRng.Borders[XlBordersIndex.xlEdgeRight].Weight = SetBorderWeight(borderclass.FourSideBorder[2].Weight);
                        if (borderclass.FourSideBorder[2].LineStyle == "1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeRight].LineStyle = XlLineStyle.xlContinuous;
                        }
                        else if (borderclass.FourSideBorder[2].LineStyle == "-1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeRight].LineStyle = XlLineStyle.xlLineStyleNone;
                        }
                        else
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeRight].LineStyle = XlLineStyle.xlDash;
                        }

                        oRng.Borders[XlBordersIndex.xlEdgeBottom].Color = borderclass.FourSideBorder[3].Color;
                        oRng.Borders[XlBordersIndex.xlEdgeBottom].Weight = SetBorderWeight(borderclass.FourSideBorder[3].Weight);
                        if (borderclass.FourSideBorder[3].LineStyle == "1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeBottom].LineStyle = XlLineStyle.xlContinuous;
                        }
                        else if (borderclass.FourSideBorder[3].LineStyle == "-1")
                        {
                            oRng.Borders[XlBordersIndex.xlEdgeBottom].LineStyle = XlLineStyle.xlLineStyleNone;
                        }
                        else
                        {
                            // For the bottom edge the fallback is xlDashDot, not the xlDash used
                            // for the other three edges.
                            oRng.Borders[XlBordersIndex.xlEdgeBottom].LineStyle = XlLineStyle.xlDashDot;
                        }

                    }

                    TextStyleClass textstlyeclass = textStyleCollection.Find(textStyleCollection, style.TextAlignID);
                    if (textstlyeclass != null)
                    {
                        // Codes that SetHAlign or SetVAlign do not know give centred text.
                        if (textstlyeclass.Align != null)
                        {
                            oRng.HorizontalAlignment = SetHAlign(textstlyeclass.Align);
                        }
                        if (textstlyeclass.Valign != null)
                        {
                            oRng.VerticalAlignment = SetVAlign(textstlyeclass.Valign);
                        }
                        if (textstlyeclass.WordWrap != null)
                        {
                            // A WordWrap value other than "True" or "False" throws
                            // FormatException. The catch below then skips the background and image
                            // steps for this range as well.
                            oRng.WrapText = Convert.ToBoolean(textstlyeclass.WordWrap);
                        }
                    }

                    BgColorClass bgcolor = bgColorCollection.Find(bgColorCollection, style.BackgroundID);
                    if (bgcolor != null && bgcolor.BackgroundColor != null)
                    {
                        // The background is applied only when its ID resolves and it carries a
                        // colour value.
                        oRng.Interior.Color = bgcolor.BackgroundColor;
                    }
                    // Images come from the shared collection. The picture file is looked for as
                    // "<Excel path>\<folder>\<ImageID>-<ImageName>" and is inserted only if it
                    // exists.
                    ImageClass imageclass = imageClassCollection.Find(imageClassCollection, style.ImageStyleID);
                    if (imageclass != null && imageclass.ImageValue != null)
                    {
                        //设置图片样式
                        Microsoft.Office.Tools.Excel.Worksheet sheet2 = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveWorkbook.ActiveSheet).GetVstoObject();
                        // The range's ID is set to ImageID even when the picture file is missing.
                        oRng.ID = imageclass.ImageID;
                        string picturepath = Globals.ThisAddIn.Application.Path + "\\" + "报表图片资源" + "\\" + imageclass.ImageID + "-" + imageclass.ImageName;

                        // The Base64 ImageValue is decoded only to get the pixel width and height
                        // used when the picture is placed.
                        System.Drawing.Image image = ExcelAddIn1.GongNengHanshu.Base64StringToImage(imageclass.ImageValue);
                        if (File.Exists(picturepath) == true)
                        {
                            // The picture is embedded rather than linked (LinkToFile false,
                            // SaveWithDocument true). Its top-left corner sits at the range's
                            // top-left corner, at the size of the decoded image.
                            sheet2.Shapes.AddPicture(picturepath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, Convert.ToSingle(oRng.Left), Convert.ToSingle(oRng.Top), image.Width, image.Height);
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                // Any failure stops styling this range and shows the message. Drawing of other
                // cells goes on.
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// 设置报表线宽
        /// </summary>
        /// <param name="border">划分为4个等级</param>
        /// <returns></returns>
        private XlBorderWeight SetBorderWeight(string border)
        {
            // "1" to "4" map to thin, medium, thick and hairline. Any other value, or null, gives
            // thin.
            XlBorderWeight model = XlBorderWeight.xlThin;
            try
            {
                switch (border)
                {
                    case "1":
                        {
                            model = XlBorderWeight.xlThin;
                            break;
                        }
                    case "2":
                        {
                            model = XlBorderWeight.xlMedium;
                            break;
                        }
                    case "3":
                        {
                            model = XlBorderWeight.xlThick;
                            break;
                        }
                    case "4":
                        {
                            model = XlBorderWeight.xlHairline;
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }
                return model;
            }
            catch (Exception)
            {
                return model;
            }
        }
        /// <summary>
        /// 设置水平方向上的对齐方式
        /// </summary>
        /// <param name="align"></param>
        /// <returns></returns>
        private XlHAlign SetHAlign(string align)
        {
            // "C", "L" and "R" map to centre, left and right. Anything else gives centre.
            XlHAlign model = XlHAlign.xlHAlignCenter;
            switch (align)
            {
                case "C":
                    {
                        model = XlHAlign.xlHAlignCenter;
                        break;
                    }
                case "L":
                    {
                        model = XlHAlign.xlHAlignLeft;
                        break;
                    }
                case "R":
                    {
                        model = XlHAlign.xlHAlignRight;
                        break;
                    }
                default:
                    {
                        break;
                    }
            }
            return model;
        }
        /// <summary>
        /// 设置垂直方向上的对齐方式
        /// </summary>
        /// <param name="align"></param>
        /// <returns></returns>
        private XlVAlign SetVAlign(string align)
        {
            // "C", "T" and "B" map to centre, top and bottom. Anything else gives centre.
            XlVAlign model = XlVAlign.xlVAlignCenter;
            switch (align)
            {
                case "C":
                    {
                        model = XlVAlign.xlVAlignCenter;
                        break;
                    }
                case "T":
                    {
                        model = XlVAlign.xlVAlignTop;
                        break;
                    }
                case "B":
                    {
                        model = XlVAlign.xlVAlignBottom;
                        break;
                    }
                default:
                    {
                        break;
                    }
            }
            return model;
        }
        #endregion



        #region 软件向Excel表格写入数据
        /// <summary>
        /// 逐行绘制报表单元格、统计图和表格区域
        /// </summary>
        /// <param name="Rows">行集合</param>
        private void AntRows(List<PublicUnit.Row> Rows)
        {
            try
            {
                // RowIndex and ColumnIndex are 0-based in the template, and Excel cells are
                // 1-based. A cell at row 2, column 1 with RowSpan 2 and ColSpan 3 merges rows 3 to
                // 4 and columns 2 to 4, which is B3:D4.
                foreach (PublicUnit.Row Row in Rows)
                {
                    foreach (PublicUnit.Cell cell in Row.Cells)
                    {
                        // The sheet is read from ActiveSheet for each cell, so drawing always goes
                        // to whichever sheet DrawWorkSheet activated.
                        Microsoft.Office.Interop.Excel.Worksheet sheet = (Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
                        if (cell.entityDesc != null)
                        {
                            if (cell.entityDesc.EntityType == PublicUnit.PublicClass.EntityType.Component)
                            {
                                // Only the component named "Chart.dll" is drawn. Any other
                                // component gets no merge, text or record.
                                if (cell.entityDesc.EntityControl.Name == "Chart.dll")
                                {
                                    Microsoft.Office.Interop.Excel.Range vCell = sheet.Cells[Row.RowIndex + 1, cell.ColumnIndex + 1];
                                    Microsoft.Office.Interop.Excel.Range vCell2 = sheet.Cells[Row.RowIndex + cell.RowSpan, cell.ColumnIndex + cell.ColSpan];
                                    sheet.get_Range(vCell, vCell2).MergeCells = true;
                                    // The merged block shows only fixed label text. The chart
                                    // itself is held as XML in ComopentCollection under the cell
                                    // id.
                                    vCell.Value2 = "统计图";
                                    // Setting RowHeight on the first cell changes only that one
                                    // row. The other rows of a span keep their own heights.
                                    vCell.RowHeight = Row.Pound;
                                    SetCellStyle(vCell, vCell2, cell.StyleId);
                                    CellsAttribute vCellsAttribute = new CellsAttribute();
                                    vCellsAttribute.ID = worksheetindex + "," + (Row.RowIndex + 1).ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                    vCellsAttribute.CurrentHang = Row.RowIndex + 1;
                                    vCellsAttribute.CurrentLie = cell.ColumnIndex + 1;
                                    vCellsAttribute.Componentname = "统计图";
                                    vCellsAttribute.Iscomponents = true;
                                    // Type codes used in this file: "0" text, "1" data-source
                                    // field, "2" chart component, "3" empty or non-source field,
                                    // "4" grid anchor.
                                    vCellsAttribute.Type = "2";
                                    // A chart record replaces any earlier record with the same id.
                                    // Plain cells below keep the first record instead.
                                    CellsAttribute vCellsAttributenext = cellsAttributeCollection.Find(cellsAttributeCollection, vCellsAttribute.ID);
                                    if (vCellsAttributenext == null)
                                    {
                                        cellsAttributeCollection.Add(vCellsAttribute);
                                    }
                                    else
                                    {
                                        cellsAttributeCollection.Remove(vCellsAttributenext);
                                        cellsAttributeCollection.Add(vCellsAttribute);
                                    }
                                    // An entry left under this id by an earlier load is removed
                                    // and rebuilt from the "InitializeByXml" method. GetChartSJYid
                                    // runs only in the other branch.
                                    if (Globals.ThisAddIn.ComopentCollection.ContainsKey(vCellsAttribute.ID))
                                    {
                                        Globals.ThisAddIn.ComopentCollection.Remove(vCellsAttribute.ID);
                                        for (int m = 0; m < cell.entityDesc.EntityControl.MethodMaps.Count; m++)
                                        {
                                            PublicUnit.Method method = cell.entityDesc.EntityControl.MethodMaps[m];
                                            if (method.MapName == "InitializeByXml")
                                            {
                                                // The method's first argument value is chart XML
                                                // text. If two "InitializeByXml" maps appear, the
                                                // second Add throws on the duplicate key, and the
                                                // outer catch ends this sheet's drawing.
                                                Globals.ThisAddIn.ComopentCollection.Add(vCellsAttribute.ID, XElement.Parse(method.methodValues[0].value.ToString()));
                                            }
                                        }
                                    }
                                    else
                                    {
                                        for (int m = 0; m < cell.entityDesc.EntityControl.MethodMaps.Count; m++)
                                        {
                                            PublicUnit.Method method = cell.entityDesc.EntityControl.MethodMaps[m];
                                            if (method.MapName == "InitializeByXml")
                                            {
                                                Globals.ThisAddIn.ComopentCollection.Add(vCellsAttribute.ID, XElement.Parse(method.methodValues[0].value.ToString()));
                                                GetChartSJYid(method.methodValues[0].value.ToString());
                                            }
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Non-component entities are merged over their span whatever their
                                // type. Only DataSource and Text types get a value and a Type
                                // code.
                                Microsoft.Office.Interop.Excel.Range vCell = sheet.Cells[Row.RowIndex + 1, cell.ColumnIndex + 1];
                                Microsoft.Office.Interop.Excel.Range vCell2 = sheet.Cells[Row.RowIndex + cell.RowSpan, cell.ColumnIndex + cell.ColSpan];
                                sheet.get_Range(vCell, vCell2).MergeCells = true;
                                CellsAttribute vCellsAttribute = new CellsAttribute();
                                vCellsAttribute.ID = worksheetindex + "," + (Row.RowIndex + 1).ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                vCellsAttribute.CurrentHang = Row.RowIndex + 1;
                                vCellsAttribute.CurrentLie = cell.ColumnIndex + 1;
                                if (cell.entityDesc.EntityType == PublicUnit.PublicClass.EntityType.DataSource)
                                {
                                    // The field is recorded as "SJYID.FieldName", and the sheet
                                    // shows "~FieldName" as its placeholder.
                                    vCellsAttribute.DataSourceField = cell.entityDesc.SJYID + "." + cell.entityDesc.FieldName;
                                    vCell.Value2 = "~" + cell.entityDesc.FieldName;
                                    vCellsAttribute.Type = "1";
                                }
                                if (cell.entityDesc.EntityType == PublicUnit.PublicClass.EntityType.Text)
                                {
                                    // Text is passed through WrapTextToExcel before it is written.
                                    // A formula written afterwards replaces the shown text.
                                    vCell.Value2 = ExcelAddIn1.GongNengHanshu.WrapTextToExcel(cell.entityDesc.Value.ToString());
                                    if (cell.Formula != "" && cell.Formula != null)
                                    {
                                        vCell.Formula = cell.Formula;
                                    }
                                    vCellsAttribute.Type = "0";
                                }
                                vCell.RowHeight = Row.Pound;
                                SetCellStyle(vCell, vCell2, cell.StyleId);
                                CellsAttribute vCellsAttributenext = cellsAttributeCollection.Find(cellsAttributeCollection, vCellsAttribute.ID);
                                // When a record with this id already exists, the first one is
                                // kept.
                                if (vCellsAttributenext == null)
                                {
                                    cellsAttributeCollection.Add(vCellsAttribute);
                                }
                            }
                        }
                        // Tab pages are drawn by recursion on the same sheet, using each page
                        // row's own RowIndex and ColumnIndex with no offset added. The continue
                        // skips the grid handling for this cell.
                        if (cell.TablePages != null && cell.TablePages.Count > 0)
                        {
                            foreach (BaseUnit.RepTabPage page in cell.TablePages)
                            {
                                AntRows(page.Rows);
                            }
                            continue;
                        }
                        if (cell.GridView != null)
                        {
                            // ComplexHead[0] is indexed throughout, so a grid must have at least
                            // one head row. Otherwise the outer catch ends the sheet's drawing.
                            if (cell.GridView.FillWay == BaseUnit.GridElement.Way.Vertical)
                            {
                                //纵向填报
                                AniComplexHead(cell.GridView.ComplexHead, Row.RowIndex, cell.ColumnIndex, cell.GridView.ComplexHead[0].Cells.Count, cell.GridView.BodyRowCount + cell.GridView.ComplexHead.Count + cell.GridView.Foot.Count, cell.GridView.SJY_ID);
                                // The area starts at the grid cell and is ComplexHead.Count +
                                // BodyRowCount + Foot.Count rows tall and as wide as the first
                                // head row. At RowIndex 4, ColumnIndex 0, with 2 head rows of 3
                                // cells, BodyRowCount 5 and 1 foot row, it spans A5 to C12.
                                int startHang = Row.RowIndex + 1;
                                int startLie = cell.ColumnIndex + 1;
                                int endHang = Row.RowIndex + cell.GridView.BodyRowCount + cell.GridView.ComplexHead.Count + cell.GridView.Foot.Count;
                                int endLie = cell.ColumnIndex + cell.GridView.ComplexHead[0].Cells.Count;
                                Microsoft.Office.Interop.Excel.Range areaCell = sheet.Cells[Row.RowIndex + 1, cell.ColumnIndex + 1];
                                // The area's extent is written as a note on its top-left cell,
                                // with column numbers turned into letters by ExcelColumnConvert.
                                areaCell.AddComment("表单显示区：\r\n起始行：" + startHang + "\r\n起始列：" + GongNengHanshu.ExcelColumnConvert(startLie) + "\r\n结束行：" + endHang + "\r\n结束列：" + GongNengHanshu.ExcelColumnConvert(endLie));
                                // Passing the head row count as the shift puts the field rows
                                // directly under the head. In the example, field row 0 lands on
                                // sheet row 7.
                                AniComplexField(cell.GridView.Fields, Row.RowIndex, cell.ColumnIndex, cell.GridView.ComplexHead.Count, cell.GridView.SJY_ID);
                                if (!cell.GridView.AutoFill)
                                {
                                    // Without AutoFill, the body rows below the field row are
                                    // merged into one thin-bordered block. In the example that is
                                    // rows 8 to 11 across columns 1 to 3, since the body ends at
                                    // RowIndex + 1 + head rows + BodyRowCount − 1.
                                    int bodyHang = Row.RowIndex + 1;
                                    int bodyLie = cell.ColumnIndex + 1;
                                    int bodyRows = cell.GridView.ComplexHead.Count + cell.GridView.BodyRowCount;
                                    int bodyCols = cell.GridView.Fields[0].Cells.Count;
                                    Microsoft.Office.Interop.Excel.Range bodyStart = sheet.Cells[bodyHang + 1 + cell.GridView.ComplexHead.Count, bodyLie];
                                    Microsoft.Office.Interop.Excel.Range bodyEnd = sheet.Cells[bodyHang + bodyRows - 1, bodyLie + bodyCols - 1];
                                    sheet.get_Range(bodyStart, bodyEnd).MergeCells = true;
                                    sheet.get_Range(bodyStart, bodyEnd).Borders.Weight = XlBorderWeight.xlThin;
                                    sheet.get_Range(bodyStart, bodyEnd).Borders.LineStyle = XlLineStyle.xlContinuous;
                                }
                                if (cell.GridView.Foot != null)
                                {
                                    // The foot is shifted down by the body plus head rows. In the
                                    // example, foot row 0 lands on sheet row 12, the last row of
                                    // the area.
                                    AniComplexFoot(cell.GridView.Foot, Row.RowIndex, cell.ColumnIndex, cell.GridView.BodyRowCount + cell.GridView.ComplexHead.Count);
                                }
                                // The grid area's id matches the id of the grid cell. Hangcount is
                                // the total height, Liecount is the head width, and "V" marks
                                // vertical filling.
                                GridArea gridArea = new GridArea();
                                gridArea.DatasourceID = cell.GridView.SJY_ID;
                                gridArea.ID = worksheetindex + "," + (Row.RowIndex + 1).ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                gridArea.Hangcount = cell.GridView.BodyRowCount + cell.GridView.ComplexHead.Count + cell.GridView.Foot.Count;
                                gridArea.Liecount = cell.GridView.ComplexHead[0].Cells.Count;
                                gridArea.Autofill = cell.GridView.AutoFill;
                                gridArea.Fillway = "V";
                                GridHead gridHead = new GridHead();
                                gridHead.ID = worksheetindex + "," + (Row.RowIndex + 1).ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                gridHead.Starthang = Row.RowIndex + 1;
                                gridHead.Hangcount = cell.GridView.ComplexHead.Count;
                                gridArea.ComplexHead = gridHead;
                                GridView gridFields = new GridView();
                                // The first field row is RowIndex + head rows + 1, as a 1-based
                                // row. It is 7 in the example.
                                int fieldHang = Row.RowIndex + cell.GridView.ComplexHead.Count + 1;
                                gridFields.ID = worksheetindex + "," + fieldHang.ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                gridFields.Starthang = fieldHang;
                                gridFields.Hangcount = cell.GridView.Fields.Count;
                                gridArea.Fields = gridFields;
                                GridFoot gridFoot = new GridFoot();
                                // The first foot row is RowIndex + 1 + BodyRowCount + head rows.
                                // It is 12 in the example.
                                int footHang = Row.RowIndex + 1 + cell.GridView.BodyRowCount + cell.GridView.ComplexHead.Count;
                                gridFoot.ID = worksheetindex + "," + footHang.ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                gridFoot.Starthang = footHang;
                                gridFoot.Hangcount = cell.GridView.Foot.Count;
                                gridArea.Foot = gridFoot;
                                gridArea.FreezeFields = cell.GridView.FreezeFields;
                                List<string> positions = new List<string>();
                                // Every cell of the area is listed as "caption,row,column" in
                                // row-major order. The example gives 8 rows × 3 columns = 24
                                // entries.
                                for (int h = Row.RowIndex + 1; h < Row.RowIndex + 1 + cell.GridView.BodyRowCount + cell.GridView.ComplexHead.Count + cell.GridView.Foot.Count; h++)
                                {
                                    for (int l = cell.ColumnIndex + 1; l < cell.ColumnIndex + 1 + cell.GridView.ComplexHead[0].Cells.Count; l++)
                                    {
                                        positions.Add(worksheetindex + "," + h.ToString() + "," + l.ToString());
                                    }
                                }
                                gridArea.Position = positions;
                                // FreezeFields is comma-separated. An empty setting splits into
                                // one empty entry, which the next check skips.
                                string[] freezeFields = gridArea.FreezeFields.Split(',');
                                if (freezeFields[0] != "")
                                {
                                    // The first freeze field is looked up by its DataSourceField
                                    // over all recorded cells. It counts only if that cell lies
                                    // inside this grid's rectangle.
                                    CellsAttribute freezeCell = cellsAttributeCollection.FindSourceField(cellsAttributeCollection, freezeFields[0]);
                                    if (freezeCell != null && freezeCell.CurrentHang >= Row.RowIndex + 1 && freezeCell.CurrentHang <= Row.RowIndex + cell.GridView.BodyRowCount + cell.GridView.ComplexHead.Count + cell.GridView.Foot.Count && freezeCell.CurrentLie >= cell.ColumnIndex + 1 && freezeCell.CurrentLie <= cell.ColumnIndex + cell.GridView.ComplexHead[0].Cells.Count)
                                    {
                                        ((Microsoft.Office.Interop.Excel.Range)sheet.Cells[freezeCell.CurrentHang, freezeCell.CurrentLie + freezeFields.Length]).Select();
                                        Globals.ThisAddIn.Application.ActiveWindow.FreezePanes = true;
                                    }
                                }
                                // The area is added only when the collection's Contains does not
                                // already report it.
                                if (!gridAreaCollection.Contains(gridAreaCollection, gridArea))
                                {
                                    gridAreaCollection.Add(gridArea);
                                }
                            }
                            else
                            {
                                //横向填报
                                if (cell.GridView.Foot.Count > 0)
                                {
                                    // In horizontal filling the head runs down the left side.
                                    // BodyRowCount counts columns, and the width passed is head
                                    // width + BodyRowCount + the width of the first foot row, if
                                    // there is a foot.
                                    AniComplexHead(cell.GridView.ComplexHead, Row.RowIndex, cell.ColumnIndex, cell.GridView.ComplexHead[0].Cells.Count + cell.GridView.BodyRowCount + cell.GridView.Foot[0].Cells.Count, cell.GridView.ComplexHead.Count, cell.GridView.SJY_ID);
                                }
                                else
                                {
                                    AniComplexHead(cell.GridView.ComplexHead, Row.RowIndex, cell.ColumnIndex, cell.GridView.ComplexHead[0].Cells.Count + cell.GridView.BodyRowCount, cell.GridView.ComplexHead.Count, cell.GridView.SJY_ID);
                                }
                                int startHang = Row.RowIndex + 1;
                                int startLie = cell.ColumnIndex + 1;
                                // The area is as tall as the head has rows. With RowIndex 0,
                                // ColumnIndex 0, 3 head rows of 2 cells, BodyRowCount 4 and a
                                // 1-cell foot, it spans A1 to G3.
                                int endHang = Row.RowIndex + cell.GridView.ComplexHead.Count;
                                int endLie = 0;
                                if (cell.GridView.Foot.Count > 0)
                                {
                                    endLie = cell.ColumnIndex + cell.GridView.ComplexHead[0].Cells.Count + cell.GridView.BodyRowCount + cell.GridView.Foot[0].Cells.Count;
                                }
                                else
                                {
                                    endLie = cell.ColumnIndex + cell.GridView.ComplexHead[0].Cells.Count + cell.GridView.BodyRowCount;
                                }
                                Microsoft.Office.Interop.Excel.Range areaCell = sheet.Cells[Row.RowIndex + 1, cell.ColumnIndex + 1];
                                areaCell.AddComment("表单显示区：\r\n起始行：" + startHang + "\r\n起始列：" + GongNengHanshu.ExcelColumnConvert(startLie) + "\r\n结束行：" + endHang + "\r\n结束列：" + GongNengHanshu.ExcelColumnConvert(endLie));
                                // Shifting by the head width places the fields in the columns just
                                // right of the head, which is column C in the example.
                                HAniComplexField(cell.GridView.Fields, Row.RowIndex, cell.ColumnIndex, cell.GridView.ComplexHead[0].Cells.Count, cell.GridView.SJY_ID);
                                int bodyHang = Row.RowIndex + 1;
                                int bodyLie = cell.ColumnIndex + 1;
                                // The body block starts right of the head and field columns and
                                // ends at head width + BodyRowCount. With a 1-cell field row over
                                // 3 rows, the example merges D1:F3, and this happens whatever
                                // AutoFill is.
                                int bodyOffset = cell.GridView.ComplexHead[0].Cells.Count + cell.GridView.Fields[0].Cells.Count;
                                int bodyCols = cell.GridView.ComplexHead[0].Cells.Count + cell.GridView.BodyRowCount;
                                Microsoft.Office.Interop.Excel.Range bodyStart = sheet.Cells[bodyHang, bodyLie + bodyOffset];
                                Microsoft.Office.Interop.Excel.Range bodyEnd = sheet.Cells[bodyHang + cell.GridView.Fields.Count - 1, bodyLie + bodyCols - 1];
                                sheet.get_Range(bodyStart, bodyEnd).MergeCells = true;
                                sheet.get_Range(bodyStart, bodyEnd).Borders.Weight = XlBorderWeight.xlThin;
                                sheet.get_Range(bodyStart, bodyEnd).Borders.LineStyle = XlLineStyle.xlContinuous;
                                if (cell.GridView.Foot.Count > 0)
                                {
                                    // The foot starts right after the head and body columns, with
                                    // no row shift. In the example that is column G, from the
                                    // grid's first row.
                                    AniComplexFoot(cell.GridView.Foot, Row.RowIndex, cell.ColumnIndex + cell.GridView.BodyRowCount + cell.GridView.ComplexHead[0].Cells.Count, 0);
                                }
                                GridArea gridArea = new GridArea();
                                gridArea.DatasourceID = cell.GridView.SJY_ID;
                                gridArea.ID = worksheetindex + "," + (Row.RowIndex + 1).ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                // In this branch Hangcount is the head's row count and Liecount is
                                // the total width. No Position list is built and no panes are
                                // frozen.
                                gridArea.Hangcount = cell.GridView.ComplexHead.Count;
                                if (cell.GridView.Foot.Count > 0)
                                {
                                    gridArea.Liecount = cell.GridView.BodyRowCount + cell.GridView.ComplexHead[0].Cells.Count + cell.GridView.Foot[0].Cells.Count;
                                }
                                else
                                {
                                    gridArea.Liecount = cell.GridView.BodyRowCount + cell.GridView.ComplexHead[0].Cells.Count;
                                }
                                gridArea.Autofill = cell.GridView.AutoFill;
                                gridArea.Fillway = "H";
                                GridHead gridHead = new GridHead();
                                gridHead.ID = worksheetindex + "," + (Row.RowIndex + 1).ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                gridHead.Starthang = Row.RowIndex + 1;
                                gridHead.Startlie = cell.ColumnIndex + 1;
                                gridHead.Hangcount = cell.GridView.ComplexHead.Count;
                                gridHead.Liecount = cell.GridView.ComplexHead[0].Cells.Count;
                                gridArea.ComplexHead = gridHead;
                                GridView gridFields = new GridView();
                                int fieldHang = Row.RowIndex + 1;
                                gridFields.ID = worksheetindex + "," + fieldHang.ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                gridFields.Starthang = Row.RowIndex + 1;
                                gridFields.Liecount = cell.GridView.Fields[0].Cells.Count;
                                // Fields start at ColumnIndex + 1 + head width, which is 3 in the
                                // example.
                                gridFields.Startlie = cell.ColumnIndex + 1 + cell.GridView.ComplexHead[0].Cells.Count;
                                gridFields.Hangcount = cell.GridView.Fields.Count;
                                gridArea.Fields = gridFields;
                                // Foot is set only when the foot has rows. Its start column is
                                // ColumnIndex + 1 + BodyRowCount + head width, which is 7 in the
                                // example.
                                if (cell.GridView.Foot.Count > 0)
                                {
                                    GridFoot gridFoot = new GridFoot();
                                    int footHang = Row.RowIndex + 1;
                                    gridFoot.ID = worksheetindex + "," + footHang.ToString() + "," + (cell.ColumnIndex + 1).ToString();
                                    gridFoot.Starthang = Row.RowIndex + 1;
                                    gridFoot.Liecount = cell.GridView.Foot[0].Cells.Count;
                                    gridFoot.Startlie = cell.ColumnIndex + 1 + cell.GridView.BodyRowCount + gridHead.Liecount;
                                    gridFoot.Hangcount = cell.GridView.Foot.Count;
                                    gridArea.Foot = gridFoot;
                                }
                                gridArea.FreezeFields = cell.GridView.FreezeFields;
                                if (!gridAreaCollection.Contains(gridAreaCollection, gridArea))
                                {
                                    gridAreaCollection.Add(gridArea);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // An error ends drawing for the rest of this row list only. A recursive call for a
                // tab page catches its own errors, so its caller carries on.
                XtraMessageBox.Show("解析异常，出现了严重的逻辑错误:" + ex.Message);
            }
        }
        /// <summary>
        /// 绘制复杂表头
        /// </summary>
        /// <param name="Rows"></param>
        /// <param name="hang">起始行</param>
        /// <param name="lie">起始列</param>
        /// <param name="colCount">复杂表头总列数，用于判断在横向或者纵向填报时在指定区域增加框线，防止Excel默认下来表格</param>
        /// <param name="rowcount">复杂表头所占行数，用于判断在横向或者纵向填报时在指定区域增加框线，防止Excel默认下来表格</param>
        /// <param name="sjyid"></param>
        private void AniComplexHead(List<PublicUnit.Row> Rows, int hang, int lie, int colCount, int rowcount, string sjyid)
        {
            // hang and lie are the 0-based sheet row and column of the grid cell. Each head cell
            // lands at its own index plus that origin plus 1, and is merged over its spans.
            foreach (PublicUnit.Row Row in Rows)
            {
                foreach (PublicUnit.Cell cell in Row.Cells)
                {
                    if (cell.entityDesc != null)
                    {
                        Microsoft.Office.Interop.Excel.Range vCell = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + 1, cell.ColumnIndex + lie + 1];
                        Microsoft.Office.Interop.Excel.Range vCell2 = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + cell.RowSpan, cell.ColumnIndex + lie + cell.ColSpan];
                        ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).get_Range(vCell, vCell2).MergeCells = true;
                        //将对象的value值解码赋值给excel
                        vCell.Value2 = ExcelAddIn1.GongNengHanshu.WrapTextToExcel(cell.entityDesc.Value.ToString());
                        vCell.RowHeight = Row.Pound;
                        SetCellStyle(vCell, vCell2, cell.StyleId);
                        // The head's top-left cell becomes the grid's anchor record (Type "4"),
                        // with its data-source id and area size. In both fill directions, colCount
                        // and rowcount as passed are the full area width and height.
                        if (Row.RowIndex == 0 && cell.ColumnIndex == 0)
                        {
                            CellsAttribute vCellsAttribute = new CellsAttribute();
                            vCellsAttribute.ID = worksheetindex + "," + (Row.RowIndex + hang + 1).ToString() + "," + (cell.ColumnIndex + lie + 1).ToString();
                            vCellsAttribute.CurrentHang = Row.RowIndex + hang + 1;
                            vCellsAttribute.CurrentLie = cell.ColumnIndex + lie + 1;
                            vCellsAttribute.AreaColunms = colCount;
                            vCellsAttribute.AreaRows = rowcount;
                            vCellsAttribute.Sjyid = sjyid;
                            vCellsAttribute.Type = "4";
                            // The anchor replaces any earlier record at this id, such as one made
                            // for the grid cell itself in AntRows.
                            CellsAttribute vCellsAttributenext = cellsAttributeCollection.Find(cellsAttributeCollection, vCellsAttribute.ID);
                            if (vCellsAttributenext == null)
                            {
                                cellsAttributeCollection.Add(vCellsAttribute);
                            }
                            else
                            {
                                cellsAttributeCollection.Remove(vCellsAttributenext);
                                cellsAttributeCollection.Add(vCellsAttribute);
                            }
                        }
                        else
                        {

                            CellsAttribute vCellsAttribute = new CellsAttribute();
                            vCellsAttribute.ID = worksheetindex + "," + (Row.RowIndex + hang + 1).ToString() + "," + (cell.ColumnIndex + lie + 1).ToString();
                            vCellsAttribute.CurrentHang = Row.RowIndex + hang + 1;
                            vCellsAttribute.CurrentLie = cell.ColumnIndex + lie + 1;
                            // Other head cells are recorded as Type "3" when empty and "0"
                            // otherwise, and an existing record with the same id is kept.
                            if (cell.entityDesc.Value.ToString() == "")
                            {
                                vCellsAttribute.Type = "3";
                            }
                            else
                            {
                                vCellsAttribute.Type = "0";
                            }
                            CellsAttribute vCellsAttributenext = cellsAttributeCollection.Find(cellsAttributeCollection, vCellsAttribute.ID);
                            if (vCellsAttributenext == null)
                            {
                                cellsAttributeCollection.Add(vCellsAttribute);
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// 绘制复杂表头下面的字段名称
        /// </summary>
        /// <param name="Rows"></param>
        /// <param name="hang"></param>
        /// <param name="lie"></param>
        /// <param name="spilt">如果复杂表头为N行，则spilt设置为N</param>
        /// <param name="sjyid">数据源ID</param>
        private void AniComplexField(List<PublicUnit.Row> Rows, int hang, int lie, int spilt, string sjyid)
        {
            foreach (PublicUnit.Row Row in Rows)
            {
                foreach (PublicUnit.Cell cell in Row.Cells)
                {
                    if (cell.entityDesc != null)
                    {
                        // spilt shifts rows down by the head's row count. With hang 4 and 2 head
                        // rows, field row 0 lands on sheet row 7.
                        Microsoft.Office.Interop.Excel.Range vCell = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + 1 + spilt, cell.ColumnIndex + lie + 1];
                        Microsoft.Office.Interop.Excel.Range vCell2 = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + cell.RowSpan + spilt, cell.ColumnIndex + lie + cell.ColSpan];
                        ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).get_Range(vCell, vCell2).MergeCells = true;
                        ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).get_Range(vCell, vCell2).Value2 = "~" + cell.entityDesc.FieldName;
                        vCell.RowHeight = Row.Pound;
                        SetCellStyle(vCell, vCell2, cell.StyleId);
                        CellsAttribute vCellsAttribute = new CellsAttribute();
                        vCellsAttribute.ID = worksheetindex + "," + (Row.RowIndex + hang + 1 + spilt).ToString() + "," + (cell.ColumnIndex + lie + 1).ToString();
                        vCellsAttribute.CurrentHang = Row.RowIndex + hang + 1 + spilt;
                        vCellsAttribute.CurrentLie = cell.ColumnIndex + lie + 1;

                        // The recorded field uses the grid's data-source id, not any id on the
                        // cell, so every field of one grid points at the same source.
                        vCellsAttribute.DataSourceField = sjyid + "." + cell.entityDesc.FieldName;
                        if (cell.entityDesc.EntityType == PublicUnit.PublicClass.EntityType.DataSource)
                        {
                            vCellsAttribute.Type = "1";
                        }
                        else
                        {
                            vCellsAttribute.Type = "3";
                        }
                        CellsAttribute vCellsAttributenext = cellsAttributeCollection.Find(cellsAttributeCollection, vCellsAttribute.ID);
                        if (vCellsAttributenext == null)
                        {
                            cellsAttributeCollection.Add(vCellsAttribute);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// 绘制横向表格
        /// </summary>
        /// <param name="Rows"></param>
        /// <param name="hang"></param>
        /// <param name="lie"></param>
        /// <param name="spilt"></param>
        /// <param name="sjyid"></param>
        private void HAniComplexField(List<PublicUnit.Row> Rows, int hang, int lie, int spilt, string sjyid)
        {
            foreach (PublicUnit.Row Row in Rows)
            {
                foreach (PublicUnit.Cell cell in Row.Cells)
                {
                    if (cell.entityDesc != null)
                    {

                        // spilt shifts columns right by the head width. Start and end share one
                        // row, so only ColSpan is merged and RowSpan is not used.
                        Microsoft.Office.Interop.Excel.Range vCell = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + 1, cell.ColumnIndex + lie + 1 + spilt];
                        Microsoft.Office.Interop.Excel.Range vCell2 = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + 1, cell.ColumnIndex + lie + cell.ColSpan + spilt];
                        ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).get_Range(vCell, vCell2).MergeCells = true;
                        ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).get_Range(vCell, vCell2).Value2 = "~" + cell.entityDesc.FieldName;
                        vCell.RowHeight = Row.Pound;
                        SetCellStyle(vCell, vCell2, cell.StyleId);
                        CellsAttribute vCellsAttribute = new CellsAttribute();
                        vCellsAttribute.ID = worksheetindex + "," + (Row.RowIndex + hang + 1).ToString() + "," + (cell.ColumnIndex + lie + 1 + spilt).ToString();
                        vCellsAttribute.CurrentHang = Row.RowIndex + hang + 1;
                        vCellsAttribute.CurrentLie = cell.ColumnIndex + lie + 1 + spilt;

                        vCellsAttribute.DataSourceField = sjyid + "." + cell.entityDesc.FieldName;
                        if (cell.entityDesc.EntityType == PublicUnit.PublicClass.EntityType.DataSource)
                        {
                            vCellsAttribute.Type = "1";
                        }
                        else
                        {
                            vCellsAttribute.Type = "3";
                        }
                        CellsAttribute vCellsAttributenext = cellsAttributeCollection.Find(cellsAttributeCollection, vCellsAttribute.ID);
                        if (vCellsAttributenext == null)
                        {
                            cellsAttributeCollection.Add(vCellsAttribute);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// 绘制表格底部
        /// </summary>
        /// <param name="Rows"></param>
        /// <param name="hang"></param>
        /// <param name="lie"></param>
        /// <param name="spilt"></param>
        private void AniComplexFoot(List<PublicUnit.Row> Rows, int hang, int lie, int spilt)
        {
            foreach (PublicUnit.Row Row in Rows)
            {
                foreach (PublicUnit.Cell cell in Row.Cells)
                {
                    if (cell.entityDesc != null)
                    {
                        // Foot cells are offset by spilt rows. The vertical branch passes body
                        // plus head rows, while the horizontal branch passes 0 and has already
                        // moved lie past the head and body.
                        Microsoft.Office.Interop.Excel.Range vCell = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + 1 + spilt, cell.ColumnIndex + lie + 1];
                        Microsoft.Office.Interop.Excel.Range vCell2 = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[Row.RowIndex + hang + cell.RowSpan + spilt, cell.ColumnIndex + lie + cell.ColSpan];
                        ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).get_Range(vCell, vCell2).MergeCells = true;
                        // A formula, when present, is written instead of the text value.
                        if (cell.Formula != "" && cell.Formula != null)
                        {
                            vCell.Formula = cell.Formula;
                        }
                        else
                        {
                            vCell.Value2 = ExcelAddIn1.GongNengHanshu.WrapTextToExcel(cell.entityDesc.Value.ToString());
                        }

                        vCell.RowHeight = Row.Pound;
                        SetCellStyle(vCell, vCell2, cell.StyleId);
                        CellsAttribute vCellsAttribute = new CellsAttribute();
                        vCellsAttribute.ID = worksheetindex + "," + (Row.RowIndex + hang + 1 + spilt).ToString() + "," + (cell.ColumnIndex + lie + 1).ToString();
                        vCellsAttribute.CurrentHang = Row.RowIndex + hang + 1 + spilt;
                        vCellsAttribute.CurrentLie = cell.ColumnIndex + lie + 1;
                        // The type follows the cell's text value, so a cell with a formula but
                        // empty text is still recorded as Type "3".
                        if (cell.entityDesc.Value.ToString() == "")
                        {
                            vCellsAttribute.Type = "3";
                        }
                        else
                        {
                            vCellsAttribute.Type = "0";
                        }
                        CellsAttribute vCellsAttributenext = cellsAttributeCollection.Find(cellsAttributeCollection, vCellsAttribute.ID);
                        if (vCellsAttributenext == null)
                        {
                            cellsAttributeCollection.Add(vCellsAttribute);
                        }
                    }
                }
            }
        }
        #endregion


        #region 初始化统计图
        private void GetChartSJYid(string chartxel)
        {
            try
            {
                // The chart XML must have an "Element" child. For each of its children, the first
                // "Values" element whose Name is "SJY_ID" is found and its Value attribute is
                // read.
                XElement rootchart = XElement.Parse(chartxel);
                var chartsstyle = from el in rootchart.Element("Element").Elements() select el;
                foreach (XElement cs in chartsstyle)
                {
                    // If a child has no such "Values" element, First() throws. The catch then
                    // reports it and stops reading the remaining children.
                    string sjyid = (from el in cs.Elements("Values") where el.Attribute("Name").Value == "SJY_ID" select el).First().Attribute("Value").Value;

                }

            }
            catch (Exception ex)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show("获取统计中的数据源ID：" + ex.Message);
            }
        }
        #endregion
    }

}
