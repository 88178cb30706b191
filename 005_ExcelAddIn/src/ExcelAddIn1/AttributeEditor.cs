using PropertyGridEx;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Timers;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Excel;
using Microsoft.Office.Tools.Excel.Extensions;
using ExcelAddIn1.单元格属性类;
using DataCommunications;
using System.Xml.Linq;
using DevExpress.XtraEditors;


namespace ExcelAddIn1
{
    public partial class AttributeEditor :UserControl,IAttributeEditor
    {
        #region 变量定义

        /// <summary>
        /// Passed for every optional COM argument that is left at Excel's default, as in the SaveAs
        /// and Close calls below.
        /// </summary>
        private object miss = System.Reflection.Missing.Value;
        private Microsoft.Office.Interop.Excel.Application a_Excel;
        private Microsoft.Office.Interop.Excel.Workbooks a_Books;
        private Microsoft.Office.Interop.Excel._Workbook a_Book;
        private Microsoft.Office.Interop.Excel.Sheets a_Sheets;
        private Microsoft.Office.Interop.Excel._Worksheet a_Sheet;
        /// <summary>
        /// Cell most recently placed through the 位置 row of the data-source grid; its MergeCells and
        /// MergeArea are read right after it is assigned to fill the span counts.
        /// </summary>
        private Microsoft.Office.Interop.Excel.Range m_cellRange = null;

        /// <summary>
        /// Index 0 is an empty string so that the index equals the column number: m_colString[1] is
        /// "A", m_colString[3] is "C" and m_colString[26] is "Z"; there is no entry past column 26.
        /// </summary>
        private string[] m_colString =
		{ "",
		"A", "B","C","D","E","F","G","H","I","J","K","L","M","N","O","P","Q", "R","S","T",
		"U", "V","W","X","Y","Z"};

        /// <summary>
        /// Chart values edited through the 图表标题 row; the value-changed handler stores a new title
        /// here as well as on the active chart.
        /// </summary>
        public ChartAttribute chartpty = new ChartAttribute();

        /// <summary>
        /// The report, data source and data-source field being edited. The Edit methods read these
        /// through their properties rather than their own parameters, so a caller must assign Rep,
        /// DtSource or DsAttribute before showing the matching grid.
        /// </summary>
        private Report rep = null;
        private DataSource dtSource = null;
        private DataSourceAttribute dsAttribute = null;

        /// <summary>
        /// Cell attribute last shown by CellExpandAttribute; propertyGECell_PropertyValueChanged
        /// writes to it and uses its ID to find the matching entry in
        /// Globals.ThisAddIn.vCellsAttributeCollection.
        /// </summary>
        public CellsAttribute SX_Cells = null;

        /// <summary>
        /// Row and column counts of the merge area of the cell chosen through the 位置 row; the same
        /// numbers are copied into DsAttribute.KYHS and KYLS.
        /// </summary>
        private int kRowCnt;
        private int kColCnt;
        /// <summary>
        /// Dialogs opened from the 自动合并相邻数据依据 row. Each is created on first use and set back to
        /// null only after the user confirms with OK, so a dialog the user cancelled is shown again
        /// on the next choice.
        /// </summary>
        private CustomizeForm cForm = null;
        private DateSourceSelector dSelector = null;
        /// <summary>
        /// Turns Rep into the XML string that SaveButton_Click parses and sends to the server.
        /// </summary>
        private ImportXml import = new ImportXml();

        /// <summary>
        /// Local path of the template workbook. When it is null, SaveButton_Click builds a path
        /// from Application.Path and the file name in Rep.WJM instead.
        /// </summary>
        private string templateFile;
        /// <summary>
        /// Last address computed by QSWZ_OnClick; returned unchanged when the 数据源用途 test fails, so
        /// it starts as an empty string.
        /// </summary>
        private string strRange = "";

        /// <summary>
        /// strText holds the base name cut out of Rep.WJM between the last slash and the last dot,
        /// urlPath the part up to and including the last slash, and savePath the local file written
        /// on save; all three are set in SaveButton_Click.
        /// </summary>
        private string strText = null;
        private string urlPath = null;
        private string savePath = null;

        /// <summary>
        /// Copied into Rep.BB_ID each time EditReport or CellEditReport runs.
        /// </summary>
        private string repId = null;
        /// <summary>
        /// Read from the add-in once, when the control is created, and passed with every SaveReport
        /// call.
        /// </summary>
        private string xtid = Globals.ThisAddIn.XTID;
        /// <summary>
        /// Server settings read again from Globals.ThisAddIn on each save, just before the
        /// SaveReport call.
        /// </summary>
        string vServerIP;
        string vServerID;
        string vPort;

        /// <summary>
        /// GridArea whose ID matched the cell shown by CellExpandAttribute when that cell's type is
        /// 4; theout reads it, so it stays null until such a cell has been shown.
        /// </summary>
        private GridArea gridArea = null;
        /// <summary>
        /// Grows by 5000 on each theout call.
        /// </summary>
        int timespan = 0;//定时器的间隔时间

        /// <summary>
        /// GridArea definitions keyed by "sheet,row,column" of their top-left cell. SetGridAreas
        /// adds or replaces entries; SetMessageByOtherSjyEnterNowGrid and the change of a type-4
        /// cell to 文本 or None remove them. Other code reaches this instance through
        /// Globals.ThisAddIn.vDataUserControl.vAttributeEditor.
        /// </summary>
        public GridAreaCollection vGridAreaCollection = new GridAreaCollection();//GridArea集合对象
        /// <summary>
        /// Set to true by EditDataSourceAttritute; nothing in this class sets it back to false.
        /// </summary>
        public bool ClickAttribute = false;//判断是否单击了属性支持树上支持属性编辑
        /// <summary>
        /// Chart last passed to ComopentAttribute.
        /// </summary>
        public Chart chart=null;
        #endregion

        #region 属性

        public Microsoft.Office.Interop.Excel.Application A_Excel
        {
            set
            {
                a_Excel = value;
            }
            get
            {
                return a_Excel;
            }
        }
        public Microsoft.Office.Interop.Excel.Workbooks A_Books
        {
            set
            {
                a_Books = value;
            }
            get
            {
                return a_Books;
            }
        }
        public Microsoft.Office.Interop.Excel._Workbook A_Book
        {
            set
            {
                a_Book = value;
            }
            get
            {
                return a_Book;
            }
        }
        public Microsoft.Office.Interop.Excel.Sheets A_Sheets
        {
            set
            {
                a_Sheets = value;
            }
            get
            {
                return a_Sheets;
            }
        }
        public Microsoft.Office.Interop.Excel._Worksheet A_Sheet
        {
            set
            {
                a_Sheet = value;
            }
            get
            {
                return a_Sheet;
            }
        }
        /// <summary>
        /// Must be set before EditReport, CellEditReport, EditDataSource (which reads Rep.BBGS) and
        /// SaveButton_Click, since all of them read it directly.
        /// </summary>
        public Report Rep
        {
            set
            {
                rep = value;
            }
            get
            {
                return rep;
            }
        }
        public DataSource DtSource
        {
            set
            {
                dtSource = value;
            }
            get
            {
                return dtSource;
            }
        }
        public DataSourceAttribute DsAttribute
        {
            set
            {
                dsAttribute = value;
            }
            get
            {
                return dsAttribute;
            }
        }
        internal ImportXml Import
        {
            set
            {
                import = value;
            }
            get
            {
                return import;
            }
        }
        /// <summary>
        /// When set, SaveButton_Click saves to, uploads and reopens this path instead of building
        /// one from Rep.WJM; the 报表名称 handler points it at Application.Path plus the new report
        /// name.
        /// </summary>
        public string TemplateFile
        {
            set
            {
                templateFile = value;
            }
            get
            {
                return templateFile;
            }
        }
        public string SavePath
        {
            set
            {
                savePath = value;
            }
            get
            {
                return savePath;
            }
        }
        /// <summary>
        /// Becomes Rep.BB_ID whenever a report grid is rebuilt.
        /// </summary>
        public string RepId
        {
            set
            {
                repId = value;
            }
            get
            {
                return repId;
            }
        }
        #endregion
        #region 属性里的下拉选项
        /// <summary>
        /// 报表格式类型
        /// </summary>
        enum ReportLx
        {
            /// <summary>
            /// EditReport and CellEditReport pick the member whose name equals Rep.BBGS, and the
            /// handler stores the chosen member's text back into BBGS, so the names must stay
            /// Excel, Word and PPT for the round trip to work.
            /// </summary>
            Excel=0,
            Word=1,
            PPT=2
        }
        /// <summary>
        /// 自动生成表头
        /// </summary>
        enum SetBtou
        {
            设置表头=1,
            取消设置=2,
        }
        /// <summary>
        /// 设置编辑类型的枚举
        /// </summary>
        enum edittype
        {
            /// <summary>
            /// The numeric values match the Type strings "0" to "4" stored on CellsAttribute:
            /// CellExpandAttribute picks the member with Convert.ToInt32(Type), and a Type of "4"
            /// marks a GridArea cell throughout this class.
            /// </summary>
            文本=0,
            数据源=1,
            组件=2,
            None=3,
            GridArea=4
        }
        #endregion
        #region 构造函数
        /// <summary>
        /// Takes the host application and the sheet active at construction; A_Sheet is what
        /// SaveExcel saves and closeApplication closes until SaveButton_Click replaces it after
        /// reopening the workbook.
        /// </summary>
        public AttributeEditor()
        {
            InitializeComponent();
            this.a_Excel = Globals.ThisAddIn.Application;
            this.A_Sheet = (Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
        }
        #endregion
        #region 属性对话框用到的一系列方法
        /// <summary>
        /// Click hooks attached to grid rows match UICustomEventEditor.OnClick: they take a sender
        /// and EventArgs and return an object to the caller. This one returns
        /// Globals.ThisAddIn.rowMaxCnt and is attached to the 表单最大行数 row.
        /// </summary>
        private object BDZDHS_OnClick(object sender, EventArgs e)
        {
            return Globals.ThisAddIn.rowMaxCnt;
        }

        /// <summary>
        /// Returns Globals.ThisAddIn.colMaxCnt for the 表单最大列数 row, in the same way as the row hook
        /// above.
        /// </summary>
        private object BDZDLS_OnClick(object sender, EventArgs e)
        {
            return Globals.ThisAddIn.colMaxCnt;
        }

        /// <summary>
        /// Click hook of the 起始位置 row. It computes a new address only when the data source's use is
        /// 行和列不固定, the display text of SJY_YT "D"; otherwise it hands back the previous strRange.
        /// </summary>
        private object QSWZ_OnClick(object sender, EventArgs e)
        {
            try
            {
                // Index 5 is the 数据源用途 row in the order EditDataSource adds rows (paging, query
                // rows, border, max rows, max columns, use, start, direction, order); the label is
                // checked first so another layout is not misread.
                if (propertyGridExRep.Item[5].DisplayName == "数据源用途")
                {
                    if (propertyGridExRep.Item[5].Value.ToString() == "行和列不固定")
                    {
                        // The address is the text from GongNengHanshu.ExcelColumnConvert for the
                        // active column followed by the row number; with the active cell in column
                        // 3, row 7, that is ExcelColumnConvert(3) + "7".
                        strRange = GongNengHanshu.ExcelColumnConvert(Globals.ThisAddIn.Application.ActiveCell.Column) + Globals.ThisAddIn.Application.ActiveCell.Row.ToString();
                    }
                }
            }
            catch (Exception ex)
            {
                // Any error, such as fewer than six rows in the grid, is shown to the user and the
                // old strRange is still returned.
                MessageBox.Show(ex.Message);
            }
            return strRange;
        }

        /// <summary>
        /// Returns Globals.ThisAddIn.Position, the text that the 位置 handler resets to an empty
        /// string when a position is cleared.
        /// </summary>
        private object DYLH_OnClick(object sender, EventArgs e)
        {
            return Globals.ThisAddIn.Position;
        }
        #endregion
        #region 报表属性窗体
        /// <summary>
        /// 编辑Report类型对象得到显示
        /// </summary>
        /// <param name="report"></param>
        public void EditReport(Report report)
        {
            // The report parameter is replaced by Rep, so callers must set Rep first; RepId is
            // copied in so the XML built on save carries the current ID.
            Rep.BB_ID = RepId;
            report = Rep;
            this.propertyGridExRep.ShowCustomProperties = true;
            // Rows are rebuilt from scratch on each call. The value-changed handler reaches 文件名称
            // as Item[1], which holds only when the 报表格式 row was added first.
            this.propertyGridExRep.Item.Clear();

            // A null format defaults to Excel and is written back to the report. A BBGS other than
            // Excel, Word or PPT matches no case, adds no 报表格式 row, and every later row moves up
            // one index.
            if (report.BBGS == null)
            {
                report.BBGS = "Excel";
                this.propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.Excel, ReportLx.Excel, false,
                   "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
            }
            else
            {
                switch (report.BBGS)
                {
                    case "Excel":
                        this.propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.Excel, ReportLx.Excel, false,
                           "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "Word":
                        this.propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.Word, ReportLx.Word, false,
                            "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "PPT":
                        this.propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.PPT, ReportLx.PPT, false,
                           "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                }
            }
            if (report.WJM == null)
            {
                report.WJM = "ftp://" + Globals.ThisAddIn.FtpIP + "/" + report.BBMC + ".xlsx";
                this.propertyGridExRep.Item.Add("a2", "文件名称", report.WJM, report.WJM, false,
                  "报表的基本信息", "模板文件名称", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("a2", "文件名称", report.WJM, report.WJM, false,
                    "报表的基本信息", "模板文件名称", true);
            }
            this.propertyGridExRep.Item.Add("a3", "报表名称", report.BBMC, report.BBMC, false,
                "报表的基本信息", "生成后的报表文件名", true);
            if (report.SetTuBiao == null)
            {
                this.propertyGridExRep.Item.Add("a4", "设置图标", "点击设置图标", "点击设置图标", false,
                    "报表的图标信息", "生成报表后的图标", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("a4", "设置图标", report.SetTuBiao, report.SetTuBiao, false,
                   "报表的图标信息", "生成报表后的图标", true);
            }
            // The icon row is the last one added, so Count - 1 selects it; clicking it runs
            // SetRepIcon.
            PropertyGridEx.CustomProperty item = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
            item.OnClick += new UICustomEventEditor.OnClick(this.SetRepIcon);

            // SelectedObject is pointed at the item collection so the grid shows these custom
            // rows; Refresh then redraws them.
            this.propertyGridExRep.SelectedObject = this.propertyGridExRep.Item;

            this.propertyGridExRep.Refresh();
        }


        /// <summary>
        /// 设置报表图标
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        internal object SetRepIcon(object sender, EventArgs e)
        {
            // Lets the user pick an image, places it on the active sheet at the selection and tags
            // the active cell with an image ID. The returned ID is empty unless a new file was
            // copied into the resource folder.
            OpenFileDialog openFileDialog = new OpenFileDialog();
            string imageID = "";
            // Images live in a 报表图片资源 folder under Application.Path; it is created on first use so
            // the dialog can always open there.
            string path = Globals.ThisAddIn.Application.Path + "\\报表图片资源";
            if (!System.IO.Directory.Exists(path))
            {
                System.IO.Directory.CreateDirectory(path);
            }
            openFileDialog.RestoreDirectory = true;
            openFileDialog.InitialDirectory = path;
            openFileDialog.Filter = "所有文件(*.*)|*.*";
            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                string sourceFile = openFileDialog.FileName;
                // The extension is everything after the last dot: "C:\\pics\\logo.PNG" gives
                // "PNG". A path with no dot gives LastIndexOf -1, so the whole path is taken and
                // rejected below.
                int fileName = sourceFile.LastIndexOf('.');
                string name = sourceFile.Substring(fileName + 1, sourceFile.Length - fileName - 1);
                // ToLower makes the check case-insensitive; any extension other than jpg, ico,
                // bmp, gif or png only shows a message and returns an empty ID.
                if (name.ToLower() == "jpg" || name.ToLower() == "ico" || name.ToLower() == "bmp"
                    || name.ToLower() == "gif" || name.ToLower() == "png")
                {
                    // aa is the position of the last slash or backslash, so extendName is the bare
                    // file name and the part before aa is its directory.
                    int aa = sourceFile.LastIndexOfAny(new[] { '\\', '/' });
                    string extendName = sourceFile.Substring(aa + 1, sourceFile.Length - aa - 1);
                    // A file already in the resource folder is reused: its name is taken to start
                    // with the image ID followed by '-', as the copy branch names files.
                    // "…\\报表图片资源\\123-logo.png" gives ID "123". Only files directly in the folder
                    // match, since a subfolder changes the directory part.
                    if (sourceFile.Substring(0, aa) == path)
                    {
                        string[] ImageID = extendName.Split('-');
                        Globals.ThisAddIn.Application.ActiveCell.ID = ImageID[0];
                        // AddPicture receives LinkToFile false and SaveWithDocument true, so the
                        // image is embedded; it goes at the selection's left and top and uses the
                        // image's pixel width and height as its size.
                        Microsoft.Office.Tools.Excel.Worksheet ws = ((Worksheet)Globals.ThisAddIn.Application.ActiveWorkbook.ActiveSheet).GetVstoObject();
                        Image image = Image.FromFile(sourceFile);
                        Microsoft.Office.Interop.Excel.Shape p = ws.Shapes.AddPicture(sourceFile, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, Convert.ToSingle(Globals.ThisAddIn.Selection.Left), Convert.ToSingle(Globals.ThisAddIn.Selection.Top), image.Width, image.Height);
                    }
                    else
                    {
                        // A file from elsewhere gets a new ID and is copied into the folder as
                        // "ID-name", so picking that copy later yields the same ID. An ImageClass
                        // with the image as Base64 text is added to
                        // GongNengHanshu.ImgClsCollection.
                        imageID = GongNengHanshu.SetImageID();
                        System.IO.File.Copy(sourceFile, path + "//" + imageID + "-" + extendName);
                        ImageClass imgCls = new ImageClass();
                        imgCls.ImageID = imageID;
                        imgCls.ImageName = extendName;
                        Image p = Image.FromFile(sourceFile);
                        imgCls.ImageValue = GongNengHanshu.ImageToBase64String(p);
                        imgCls.ImageStyleID = imageID;
                        GongNengHanshu.ImgClsCollection.Add(imgCls);
                        // The active cell is tagged with the new ID before the picture is placed,
                        // as in the reuse branch.
                        Globals.ThisAddIn.Application.ActiveCell.ID = imageID;
                        Microsoft.Office.Tools.Excel.Worksheet ws = ((Worksheet)Globals.ThisAddIn.Application.ActiveWorkbook.ActiveSheet).GetVstoObject();
                        Image image = Image.FromFile(sourceFile);
                        ws.Shapes.AddPicture(sourceFile, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, Convert.ToSingle(Globals.ThisAddIn.Selection.Left), Convert.ToSingle(Globals.ThisAddIn.Selection.Top), image.Width, image.Height);
                    }
                }
                else
                {
                    XtraMessageBox.Show("请选择图片文件");
                }
            }
            // Empty when the dialog was cancelled, the extension was rejected or the image came
            // from the resource folder; only the copy branch returns the new ID.
            return imageID;
        }
        #endregion
        #region 数据源属性窗体
        /// <summary>
        /// 编辑DataSource类型对象得到显示
        /// </summary>
        /// <param name="dataSource"></param>
        public void EditDataSource(DataSource dataSource)
        {
            // The parameter is replaced by DtSource, and later steps also read DtSource and Rep
            // directly, so both must be set before this call.
            dataSource = DtSource;
            this.propertyGridExRep.ShowCustomProperties = true;
            this.propertyGridExRep.Item.Clear();

            // Dropdown options: ValueMember "Value" is the code stored in FYBJ and DisplayMember
            // "Text" is the label shown. The value-changed handler rebuilds the same list to map a
            // chosen label back to its code, so the two lists must match.
            PagingMark[] pagingMarkItem = 
            {
               new PagingMark("不分页","0"),
               new PagingMark("按行分页","1"),
               new PagingMark("按列分页","2"),
               new PagingMark("先列后行","3"),
               new PagingMark("先行后列","4"),
            };

            string pagingMarkValue = "";
            // Finds the label for the current FYBJ; Convert.ToString turns the stored code into
            // text, so a code of '1' matches "1" and shows 按行分页. An unknown code leaves the label
            // empty.
            for (int i = 0; i < pagingMarkItem.Length; i++)
            {
                if (Convert.ToString(dataSource.FYBJ) == pagingMarkItem[i].Value)
                {
                    pagingMarkValue = pagingMarkItem[i].Text;
                }
            }

            // Row 0 of this layout; the handler finds it by its label 分页标记.
            this.propertyGridExRep.Item.Add("b3", "分页标记", dataSource.FYBJ, pagingMarkValue, false,
                "数据源的基本信息", "分页标记", true);
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = pagingMarkItem;


            // With FYBJ "0" (不分页) the paging rows 查询占用行数, 表单最大行数 and 表单最大列数 are added read-only;
            // the boolean argument is the same flag the handler later flips through IsReadOnly
            // when the paging mark changes.
            if (Convert.ToString(dataSource.FYBJ) == "0")
            {
                this.propertyGridExRep.Item.Add("b1", "查询占用行数", dataSource.CXZYHS, dataSource.CXZYHS, true,
                  "数据源的基本信息", "查询占用行数,在分页报表中指定每页显示的记录数", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("b1", "查询占用行数", dataSource.CXZYHS, dataSource.CXZYHS, false,
                 "数据源的基本信息", "查询占用行数,在分页报表中指定每页显示的记录数", true);
            }

            //在报表分页方式时输出（1：输出边线 0：不输出边线）
            SideLine[] sideLineItem = 
            {
               new SideLine("是",false),
               new SideLine("否",true),
            };

            // BHBX is a bool, so the lookup compares it with each option's bool Value: false shows
            // 是 and true shows 否.
            string sideLineValue = "";
            for (int i = 0; i < sideLineItem.Length; i++)
            {
                if (dataSource.BHBX == sideLineItem[i].Value)
                {
                    sideLineValue = sideLineItem[i].Text;
                }
            }
            // 不画边线 is editable only for an Excel report; only the spellings "Excel" and "excel"
            // count, and any other format gets a read-only row.
            if (Rep.BBGS == "Excel" || Rep.BBGS == "excel")
            {
                this.propertyGridExRep.Item.Add("b2", "不画边线", dataSource.BHBX, sideLineValue, false,
                   "数据源的基本信息", "表示是否画边线(仅用于EXCEL)", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("b2", "不画边线", dataSource.BHBX, sideLineValue, true,
                   "数据源的基本信息", "表示是否画边线(仅用于EXCEL)", true);
            }
            // Binding the option array lets the grid show a dropdown for 不画边线 with the labels 是
            // and 否.
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = sideLineItem;


            // Read-only without paging, editable with it; in both cases clicking the row runs
            // BDZDHS_OnClick. This row is Item[3], which the handler uses directly.
            if (Convert.ToString(dataSource.FYBJ) == "0")
            {
                this.propertyGridExRep.Item.Add("b4", "表单最大行数", dataSource.BDZDHS, dataSource.BDZDHS, true,
                    "数据源的基本信息", "报表的最大行数,在分页报表中据此复制模板", true);


                PropertyGridEx.CustomProperty item7 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                item7.OnClick += new UICustomEventEditor.OnClick(this.BDZDHS_OnClick);

            }
            else
            {
                this.propertyGridExRep.Item.Add("b4", "表单最大行数", dataSource.BDZDHS, dataSource.BDZDHS, false,
                    "数据源的基本信息", "报表的最大行数,在分页报表中据此复制模板", true);

                PropertyGridEx.CustomProperty item7 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                item7.OnClick += new UICustomEventEditor.OnClick(this.BDZDHS_OnClick);
            }

            // 表单最大列数 follows the same rule and is Item[4]; clicking it runs BDZDLS_OnClick.
            if (Convert.ToString(dataSource.FYBJ) == "0")
            {
                this.propertyGridExRep.Item.Add("b5", "表单最大列数", dataSource.BDZDLS, dataSource.BDZDLS, true,
                "数据源的基本信息", "报表的最大列数,在分页报表中据此复制模板", true);

                PropertyGridEx.CustomProperty item8 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                item8.OnClick += new UICustomEventEditor.OnClick(this.BDZDLS_OnClick);
            }
            else
            {
                this.propertyGridExRep.Item.Add("b5", "表单最大列数", dataSource.BDZDLS, dataSource.BDZDLS, false,
               "数据源的基本信息", "报表的最大列数,在分页报表中据此复制模板", true);

                PropertyGridEx.CustomProperty item8 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                item8.OnClick += new UICustomEventEditor.OnClick(this.BDZDLS_OnClick);
            }

            // Use codes: "H" for 行不固定, "C" for 列不固定 and "D" for 行和列不固定. Only "D" makes the 起始位置
            // row editable, here and in the handler.
            DataSourceUse[] dataSourceUseItem = 
            {
               new DataSourceUse("行不固定","H"),
               new DataSourceUse("列不固定","C"),
               new DataSourceUse("行和列不固定","D"),
            };

            string dataSourceUseValue = "";
            for (int i = 0; i < dataSourceUseItem.Length; i++)
            {
                if (Convert.ToString(dataSource.SJY_YT) == dataSourceUseItem[i].Value)
                {
                    dataSourceUseValue = dataSourceUseItem[i].Text;
                }
            }

            this.propertyGridExRep.Item.Add("b6", "数据源用途", dataSource.SJY_YT, dataSourceUseValue, false,
                "数据源的基本信息", "数据源用途", true);
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = dataSourceUseItem;


            // A missing start cell defaults to "A1" on the data source itself. Both branches add
            // the row as Item[6] with QSWZ_OnClick attached and differ only in whether it is
            // read-only.
            if (dataSource.QSWZ == null)
            {
                dataSource.QSWZ = "A1";

                if (Convert.ToString(DtSource.SJY_YT) == "D")
                {
                    this.propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, false,
                    "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);

                    PropertyGridEx.CustomProperty item6 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                    item6.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);
                }
                else
                {
                    this.propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, true,
                    "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);

                    PropertyGridEx.CustomProperty item6 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                    item6.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);
                }
            }
            else
            {
                if (Convert.ToString(DtSource.SJY_YT) == "D")
                {
                    this.propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, false,
                    "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);

                    PropertyGridEx.CustomProperty item6 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                    item6.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);
                }
                else
                {
                    this.propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, true,
                    "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);

                    PropertyGridEx.CustomProperty item6 = this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1];
                    item6.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);
                }
            }

            // Expansion direction codes: "0" for 横向 and "1" for 纵向, stored in KCFX as a char by
            // the handler.
            ExpansionDir[] expansionDirItem = 
            {
               new ExpansionDir("横向","0"),
               new ExpansionDir("纵向","1"),
            };

            string expansionDirValue = "";
            for (int i = 0; i < expansionDirItem.Length; i++)
            {
                if (Convert.ToString(dataSource.KCFX) == expansionDirItem[i].Value)
                {
                    expansionDirValue = expansionDirItem[i].Text;
                }
            }

            this.propertyGridExRep.Item.Add("b8", "扩充方向", dataSource.KCFX, expansionDirValue, false,
                 "数据源的基本信息", "动态数据源填写的方向", true);
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = expansionDirItem;

            // 加载顺序 is the last row, Item[8]; the handler stores it into XH with Convert.ToInt32.
            this.propertyGridExRep.Item.Add("b9", "加载顺序", dataSource.XH, dataSource.XH, false,
                "数据源的基本信息", "数据源输出顺序.", true);

            this.propertyGridExRep.Refresh();
        }
        #endregion
        #region 数据源属性属性窗体
        /// <summary>
        /// 编辑DataSourceAttritute类型数据源属性对话框工作
        /// </summary>
        /// <param name="dataSource"></param>
        /// <param name="dataSourceAttribute"></param>
        public void EditDataSourceAttritute(DataSource dataSource, DataSourceAttribute dataSourceAttribute, int DataSourcesNum, int DsAttributeNum, int mouse)
        {
            // The row order built here, with mouse 0, is 数据类型, 位置, 表单名称, 跨越列数, 跨越行数, 自动合并相邻数据依据,
            // 自动合并方向 and optionally 字段名称; the 位置 handler writes Item[3] and Item[4] by index.
            // DataSourcesNum and DsAttributeNum are not read.
            ClickAttribute = true;
            dataSource = DtSource;
            dataSourceAttribute = DsAttribute;
            this.propertyGridExRep.ShowCustomProperties = true;
            this.propertyGridExRep.Item.Clear();

            // Each option is built from one name; the lookup below compares SJLX with each
            // option's Text.
            DataType[] sjlxItem = 
            {    
               new DataType("FilePath"),
               new DataType("BLOBImage"),
               new DataType("BLOBDOC"),
               new DataType("BLOBEXCEL")
            };
            string sjlxValue = "";
            // A missing data type defaults to FilePath and is stored on the attribute.
            if (dataSourceAttribute.SJLX == null)
            {
                dataSourceAttribute.SJLX = "FilePath";
                this.propertyGridExRep.Item.Add("c1", "数据类型", dataSourceAttribute.SJLX, "FilePath", false,
            "数据源属性的基本信息", "字段的数据类型", true);
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = sjlxItem;
            }
            else
            {
                // Stops at the first option whose Text equals SJLX; an unlisted SJLX leaves the
                // label empty but keeps the value.
                for (int i = 0; i < sjlxItem.Length; i++)
                {
                    if (dataSourceAttribute.SJLX == sjlxItem[i].Text)
                    {
                        sjlxValue = sjlxItem[i].Text;
                        break;
                    }
                }
                this.propertyGridExRep.Item.Add("c1", "数据类型", dataSourceAttribute.SJLX, sjlxValue, false,
                "数据源属性的基本信息", "字段的数据类型", true);
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = sjlxItem;
            }

            // Only mouse 0 adds the 位置 row; any other value leaves it out, which moves every later
            // row up one index and shifts the indexes the value-changed handler writes.
            if (mouse == 0)
            {
                // A missing WeiZhi or a column of 0 means no position: a fresh WeiZhi is attached
                // and the row stays empty.
                if (dataSourceAttribute.WeiZhi == null || dataSourceAttribute.WeiZhi.lie == 0)
                {
                    DataSourceAttribute.CalssWeiZhi weiZhi = new DataSourceAttribute.CalssWeiZhi();
                    dataSourceAttribute.WeiZhi = weiZhi;
                    this.propertyGridExRep.Item.Add("c2", "位置", "", "", true,
                    "数据源属性的基本信息", "模板中所选单元格的位置", true);
                }
                else if (dataSourceAttribute.WeiZhi.lie != 0)
                {
                    // The label is ExcelColumnConvert of the column followed by the row; the field
                    // name MC is then written into that cell of A_Sheet and the cell is selected
                    // so the user sees where the field sits.
                    this.propertyGridExRep.Item.Add("c2", "位置", GongNengHanshu.ExcelColumnConvert(dataSourceAttribute.WeiZhi.lie) + dataSourceAttribute.WeiZhi.hang, GongNengHanshu.ExcelColumnConvert(dataSourceAttribute.WeiZhi.lie) + dataSourceAttribute.WeiZhi.hang, true,
                   "数据源属性的基本信息", "模板中所选单元格的位置", true);

                    ((Range)A_Sheet.Cells[dataSourceAttribute.WeiZhi.hang, dataSourceAttribute.WeiZhi.lie]).Value2 = dataSourceAttribute.MC;
                    ((Range)A_Sheet.Cells[dataSourceAttribute.WeiZhi.hang, dataSourceAttribute.WeiZhi.lie]).Select();
                }
                else
                {
                    this.propertyGridExRep.Item.Add("c2", "位置", "", "", true,
                    "数据源属性的基本信息", "模板中所选单元格的位置", true);
                }
            }

            // A missing sheet name defaults to "Sheet1" and is saved on the attribute.
            if (dataSourceAttribute.BDMC == null)
            {
                dataSourceAttribute.BDMC = "Sheet1";
                this.propertyGridExRep.Item.Add("c5", "表单名称", dataSourceAttribute.BDMC, "Sheet1", false,
                   "数据源属性的基本信息", "对应的表单名称(EXCEL)不填写默认第一个Sheet页", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("c5", "表单名称", dataSourceAttribute.BDMC, dataSourceAttribute.BDMC, false,
                  "数据源属性的基本信息", "对应的表单名称(EXCEL)不填写默认第一个Sheet页", true);
            }
            // Spans of 0 are treated as unset and become 1; both rows are always read-only because
            // the 位置 handler fills them from the merge area of the chosen cell.
            if (dataSourceAttribute.KYLS == 0)
            {
                dataSourceAttribute.KYLS = 1;
                this.propertyGridExRep.Item.Add("c6", "跨越列数", dataSourceAttribute.KYLS, dataSourceAttribute.KYLS, true,
                "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("c6", "跨越列数", dataSourceAttribute.KYLS, dataSourceAttribute.KYLS, true,
                "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }
            if (dataSourceAttribute.KYHS == 0)
            {
                dataSourceAttribute.KYHS = 1;
                this.propertyGridExRep.Item.Add("c7", "跨越行数", dataSourceAttribute.KYHS, dataSourceAttribute.KYHS, true,
                "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("c7", "跨越行数", dataSourceAttribute.KYHS, dataSourceAttribute.KYHS, true,
                "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }

            // Merge basis options ALL, 用户自定义 and 数据源 with codes "1" to "3"; the stored value is
            // the label text, not the code.
            CombinedBasis[] combinedBasisItem = 
            {    
               new CombinedBasis("ALL","1"),
               new CombinedBasis("用户自定义","2"),
               new CombinedBasis("数据源","3")
            };
            string combinedBasisValue = "";
            if (dataSourceAttribute.ZDHBXLSJYJ == null)
            {
                // A missing basis defaults to "ALL" and is saved on the attribute.
                dataSourceAttribute.ZDHBXLSJYJ = "ALL";
                this.propertyGridExRep.Item.Add("c8", "自动合并相邻数据依据", dataSourceAttribute.ZDHBXLSJYJ, dataSourceAttribute.ZDHBXLSJYJ, false,
                   "数据源属性的基本信息", "自动合并相邻数据依据", true);
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = combinedBasisItem;
            }
            else
            {
                // A value that is none of the three labels is text chosen earlier through
                // CustomizeForm or DateSourceSelector. It is added as a fourth option with code
                // "4" so the dropdown can show it; a stored "DS01" gives the option ("DS01", "4").
                if (dataSourceAttribute.ZDHBXLSJYJ != "ALL" && dataSourceAttribute.ZDHBXLSJYJ != "用户自定义" && dataSourceAttribute.ZDHBXLSJYJ != "数据源")
                {
                    Array.Resize(ref combinedBasisItem, 4);
                    CombinedBasis srt = new CombinedBasis(dataSourceAttribute.ZDHBXLSJYJ.ToString(), "4");
                    combinedBasisItem[3] = srt;
                }

                for (int i = 0; i < combinedBasisItem.Length; i++)
                {
                    if (dataSourceAttribute.ZDHBXLSJYJ == combinedBasisItem[i].Text)
                    {
                        combinedBasisValue = combinedBasisItem[i].Text;
                    }
                }
                this.propertyGridExRep.Item.Add("c8", "自动合并相邻数据依据", dataSourceAttribute.ZDHBXLSJYJ, combinedBasisValue, false,
                   "数据源属性的基本信息", "自动合并相邻数据依据", true);
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = combinedBasisItem;
            }

            MergeDirection[] mergeDirectionItem = 
            {    
               new MergeDirection("纵向合并",'V'),
               new MergeDirection("横向合并",'H')
            };
            string mergeDirectionValue = "";

            // ZDHBFX is a char, and 0 means unset: it becomes 'V' (纵向合并). Otherwise the label of
            // the matching option is shown, and an unknown char shows an empty label.
            if (dataSourceAttribute.ZDHBFX == 0)
            {
                dataSourceAttribute.ZDHBFX = 'V';
                this.propertyGridExRep.Item.Add("c9", "自动合并方向", dataSourceAttribute.ZDHBFX, "纵向合并", false,
                    "数据源属性的基本信息", "自动合并方向", true);
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = mergeDirectionItem;
            }
            else
            {
                for (int i = 0; i < mergeDirectionItem.Length; i++)
                {
                    if (dataSourceAttribute.ZDHBFX == mergeDirectionItem[i].Value)
                    {
                        mergeDirectionValue = mergeDirectionItem[i].Text;
                    }
                }
                this.propertyGridExRep.Item.Add("c9", "自动合并方向", dataSourceAttribute.ZDHBFX, mergeDirectionValue, false,
                    "数据源属性的基本信息", "自动合并方向", true);
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                this.propertyGridExRep.Item[this.propertyGridExRep.Item.Count - 1].Datasource = mergeDirectionItem;
            }

            // The field-name row is read-only and added only when MC is not the empty string; a
            // null MC still passes the test.
            if (dataSourceAttribute.MC != "")
            {
                this.propertyGridExRep.Item.Add("c10", "字段名称", dataSourceAttribute.MC, dataSourceAttribute.MC, true,
                  "数据源属性的基本信息", "选中字段的名称", true);
            }


            this.propertyGridExRep.Refresh();

            // With a start row and column both set, that cell in the active sheet is selected,
            // given the field name and a beige background; ColorTranslator.ToOle turns the .NET
            // color into the OLE color value Excel expects.
            if (dataSourceAttribute.KSHH != 0 && dataSourceAttribute.DYLH != 0)
            {
                ((Range)Globals.ThisAddIn.Application.Cells[dataSourceAttribute.KSHH, dataSourceAttribute.DYLH]).Select();
                ((Range)Globals.ThisAddIn.Application.Cells[dataSourceAttribute.KSHH, dataSourceAttribute.DYLH]).Value2 = dataSourceAttribute.MC;

                ((Range)Globals.ThisAddIn.Application.Cells[dataSourceAttribute.KSHH, dataSourceAttribute.DYLH]).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Beige);
            }
        }
        /// <summary>
        /// 工作表选择变化时,把表单名称更新为当前工作表的名称
        /// </summary>
        /// <param name="Sh"></param>
        /// <param name="Target"></param>
        private void ActiveWorkbook_SheetSelectionChange(object Sh, Microsoft.Office.Interop.Excel.Range Target)
        {
            // Writes the name of A_Sheet, the sheet stored on this control rather than the Sh
            // argument, into each 表单名称 row, locks the row and saves the name as DsAttribute.BDMC.
            for (int i = 0; i < this.propertyGridExRep.Item.Count; i++)
            {
                if (this.propertyGridExRep.Item[i].DisplayName == "表单名称")
                {
                    this.propertyGridExRep.Item[i].Value = A_Sheet.Name;
                    this.propertyGridExRep.Item[i].IsReadOnly = true;
                    DsAttribute.BDMC = this.propertyGridExRep.Item[i].Value.ToString();
                }
            }
        }

        /// <summary>
        /// Dispatches on the row label, so the labels must match those used by EditReport,
        /// EditDataSource, EditDataSourceAttritute and SetChart. Dropdown rows are read back
        /// through SelectedGridItem.Value, which holds the label; each case rebuilds its option
        /// list to turn the label into the stored code.
        /// </summary>
        private void propertyGridExRep_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            string item = e.ChangedItem.Label;
            // Read outside the try block, so the label and value must exist before any case runs.
            string itemValue = e.ChangedItem.Value.ToString();
            string cellValue = "";
            try
            {
                switch (item)
                {
                    case "设置图标":
                        Rep.SetTuBiao = itemValue;
                        break;
                    case "报表格式":
                        Rep.BBGS = itemValue;
                        break;
                    case "报表名称":
                        // Renaming updates the selected tree node, BBMC and WJM together so they
                        // stay in step.
                        Globals.ThisAddIn.vDataUserControl.treeViewRep.SelectedNode.Text = itemValue;
                        Rep.BBMC = itemValue;
                        // Item[1] is the 文件名称 row. The directory part of WJM is kept and only the
                        // file name changes: a WJM ending in /dir/Old.xlsx with new name "New"
                        // becomes one ending in /dir/New.xlsx.
                        propertyGridExRep.Item[1].Value = Rep.WJM.Substring(0, Rep.WJM.LastIndexOf('/')) + "/" + Rep.BBMC + ".xlsx";
                        Rep.WJM = propertyGridExRep.Item[1].Value.ToString();
                        // The add-in's savePath and this editor's TemplateFile both point at
                        // Application.Path plus the new name, so the next save writes and uploads
                        // that file.
                        Globals.ThisAddIn.savePath = Globals.ThisAddIn.Application.Path + "/" + Rep.BBMC + ".xlsx";
                        Globals.ThisAddIn.vDataUserControl.vAttributeEditor.TemplateFile = Globals.ThisAddIn.savePath;
                        break;
                    case "分页标记":
                        PagingMark[] pagingMarkItem = 
                    {    
                       new PagingMark("不分页","0"),
                       new PagingMark("按行分页","1"),
                       new PagingMark("按列分页","2"),
                       new PagingMark("先列后行","3"),
                       new PagingMark("先行后列","4"),
                    };

                        // Matches the chosen label; Convert.ToChar("1") stores '1' in FYBJ. The
                        // inner loop then locks 表单最大行数, 表单最大列数 and 查询占用行数 when the new mark is "0"
                        // and unlocks them otherwise, matching how EditDataSource first built
                        // them.
                        for (int i = 0; i < pagingMarkItem.Length; i++)
                        {
                            if (propertyGridExRep.SelectedGridItem.Value.ToString() == pagingMarkItem[i].Text)
                            {
                                DtSource.FYBJ = Convert.ToChar(pagingMarkItem[i].Value);
                                for (int j = 0; j < this.propertyGridExRep.Item.Count; j++)
                                {
                                    if (propertyGridExRep.Item[j].DisplayName == 
                                        "表单最大行数")
                                    {
                                        if (Convert.ToString(DtSource.FYBJ) == "0")
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = true;
                                        }
                                        else
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = false;
                                        }
                                    }
                                    if (propertyGridExRep.Item[j].DisplayName ==
                                        "表单最大列数")
                                    {
                                        if (Convert.ToString(DtSource.FYBJ) == "0")
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = true;
                                        }
                                        else
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = false;
                                        }
                                    }
                                    if (propertyGridExRep.Item[j].DisplayName ==
                                       "查询占用行数")
                                    {
                                        if (Convert.ToString(DtSource.FYBJ) == "0")
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = true;
                                        }
                                        else
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = false;
                                        }
                                    }
                                }
                            }
                        }
                        break;
                    // Item[3] is 表单最大行数 in EditDataSource's order. With paging on, the value goes
                    // through Convert.ToInt32, so a non-numeric entry throws and is reported by
                    // the catch below.
                    case "表单最大行数":
                        if (Convert.ToString(DtSource.FYBJ) == "0")
                        {
                            propertyGridExRep.Item[3].IsReadOnly = true;
                        }
                        else
                        {
                            propertyGridExRep.Item[3].IsReadOnly = false;
                            DtSource.BDZDHS = Convert.ToInt32(propertyGridExRep.SelectedGridItem.Value);
                        }
                        break;
                    // Item[4] is 表单最大列数; the same paging rule decides whether BDZDLS is stored.
                    case "表单最大列数":
                        if (Convert.ToString(DtSource.FYBJ) == "0")
                        {
                            propertyGridExRep.Item[4].IsReadOnly = true;
                        }
                        else
                        {
                            propertyGridExRep.Item[4].IsReadOnly = false;
                            DtSource.BDZDLS = Convert.ToInt32(propertyGridExRep.SelectedGridItem.Value);
                        }
                        break;
                    // Item[1] is 查询占用行数; CXZYHS is stored only when paging is on.
                    case "查询占用行数":
                        if (Convert.ToString(DtSource.FYBJ) == "0")
                        {
                            propertyGridExRep.Item[1].IsReadOnly = true;
                        }
                        else
                        {
                            propertyGridExRep.Item[1].IsReadOnly = false;
                            DtSource.CXZYHS = Convert.ToInt32(propertyGridExRep.SelectedGridItem.Value);
                        }
                        break;
                    case "不画边线":
                        //在报表分页方式时输出（1：输出边线 0：不输出边线）
                        SideLine[] sideLineItem = 
                    {
                           new SideLine("是",false),
                           new SideLine("否",true)
                    };

                        // The chosen label maps back to the bool on the option: 是 stores false and
                        // 否 stores true.
                        for (int i = 0; i < sideLineItem.Length; i++)
                        {
                            if (propertyGridExRep.SelectedGridItem.Value.ToString() == sideLineItem[i].Text)
                            {
                                DtSource.BHBX = sideLineItem[i].Value;
                            }
                        }
                        break;
                    case "扩充方向":
                        ExpansionDir[] expansionDirItem = 
                    {
                           new ExpansionDir("横向","0"),
                           new ExpansionDir("纵向","1")
                    };

                        // Maps 横向 to '0' and 纵向 to '1' in KCFX.
                        for (int i = 0; i < expansionDirItem.Length; i++)
                        {
                            if (propertyGridExRep.SelectedGridItem.Value.ToString() == expansionDirItem[i].Text)
                            {
                                DtSource.KCFX = Convert.ToChar(expansionDirItem[i].Value);
                            }
                        }
                        break;
                    case "数据源用途":
                        DataSourceUse[] dataSourceUseItem = 
                    {
                           new DataSourceUse("行不固定","H"),
                           new DataSourceUse("列不固定","C"),
                           new DataSourceUse("行和列不固定","D"),
                    };

                        // Stores the use code as a char, then makes 起始位置 editable only for "D";
                        // the break stops after the first 起始位置 row is adjusted.
                        for (int i = 0; i < dataSourceUseItem.Length; i++)
                        {
                            if (propertyGridExRep.SelectedGridItem.Value.ToString() == dataSourceUseItem[i].Text)
                            {
                                DtSource.SJY_YT = Convert.ToChar(dataSourceUseItem[i].Value);
                                for (int j = 0; j < this.propertyGridExRep.Item.Count; j++)
                                {
                                    if (propertyGridExRep.Item[j].DisplayName == "起始位置")
                                    {

                                        if (Convert.ToString(DtSource.SJY_YT) == "D")
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = false;
                                            break;
                                        }
                                        else
                                        {
                                            propertyGridExRep.Item[j].IsReadOnly = true;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                        break;
                    case "起始位置":
                        // Item[6] is 起始位置; QSWZ is stored only when the use is "D", so an edit
                        // made while the row was editable under another use is discarded.
                        if (Convert.ToString(DtSource.SJY_YT) == "D")
                        {
                            propertyGridExRep.Item[6].IsReadOnly = false;
                            DtSource.QSWZ = propertyGridExRep.SelectedGridItem.Value.ToString();
                        }
                        else
                        {
                            propertyGridExRep.Item[6].IsReadOnly = true;
                        }
                        break;
                    case "加载顺序":
                        DtSource.XH = Convert.ToInt32(propertyGridExRep.SelectedGridItem.Value);
                        break;
                    case "数据类型":
                        // The data type is stored as the raw text of the chosen option.
                        DsAttribute.SJLX = e.ChangedItem.Value.ToString();
                        break;
                    case "自动合并相邻数据依据":
                        CombinedBasis[] combinedBasisItem = 
                    {    
                       new CombinedBasis("ALL","1"),
                       new CombinedBasis("用户自定义","2"),
                       new CombinedBasis("数据源","3")
                    };

                        // Stores the chosen label first. 用户自定义 then opens CustomizeForm and 数据源
                        // opens DateSourceSelector; on OK the typed text or selected SJY_ID
                        // replaces the label as the stored basis.
                        for (int i = 0; i < combinedBasisItem.Length; i++)
                        {
                            if (propertyGridExRep.SelectedGridItem.Value.ToString() == combinedBasisItem[i].Text)
                            {
                                DsAttribute.ZDHBXLSJYJ = combinedBasisItem[i].Text;
                                if (propertyGridExRep.SelectedGridItem.Value.ToString() == "用户自定义")
                                {
                                    // After OK the form is dropped, so the next 用户自定义 choice
                                    // builds a fresh one; after Cancel the same form is shown
                                    // again.
                                    if (cForm == null)
                                    {
                                        cForm = new CustomizeForm();
                                        if (cForm.ShowDialog() == DialogResult.OK)
                                        {
                                            propertyGridExRep.Text = cForm.TBox.Text;
                                            this.propertyGridExRep.Item[6].DefaultValue = cForm.TBox.Text;
                                            DsAttribute.ZDHBXLSJYJ = cForm.TBox.Text;
                                            cForm = null;
                                        }
                                    }
                                    else
                                    {
                                        if (cForm.ShowDialog() == DialogResult.OK)
                                        {
                                            propertyGridExRep.Text = cForm.TBox.Text;
                                            DsAttribute.ZDHBXLSJYJ = cForm.TBox.Text;
                                            cForm = null;
                                        }
                                    }
                                }
                                else if (propertyGridExRep.SelectedGridItem.Value.ToString() == "数据源")
                                {
                                    if (dSelector == null)
                                    {
                                        dSelector = new DateSourceSelector();
                                        // Multi-select is turned off so only
                                        // vSelectedDataSource[0] is used, and its SJY_ID must not
                                        // be null for the choice to be stored.
                                        dSelector.DSDataGridView.MultiSelect = false;
                                        if (dSelector.ShowDialog() == DialogResult.OK && dSelector.vSelectedDataSource[0].SJY_ID != null)
                                        {
                                            propertyGridExRep.Text = dSelector.vSelectedDataSource[0].SJY_ID;
                                            DsAttribute.ZDHBXLSJYJ = dSelector.vSelectedDataSource[0].SJY_ID;
                                            dSelector = null;
                                        }
                                    }
                                    else
                                    {
                                        dSelector.DSDataGridView.MultiSelect = false;
                                        if (dSelector.ShowDialog() == DialogResult.OK && dSelector.vSelectedDataSource[0].SJY_ID != null)
                                        {
                                            propertyGridExRep.Text = dSelector.vSelectedDataSource[0].SJY_ID;
                                            DsAttribute.ZDHBXLSJYJ = dSelector.vSelectedDataSource[0].SJY_ID;
                                            dSelector = null;
                                        }
                                    }
                                }
                            }
                        }
                        break;
                    case "自动合并方向":
                        MergeDirection[] MergeDirectionItem = 
                    {    
                       new MergeDirection("纵向合并",'V'),
                       new MergeDirection("横向合并",'H')
                    };
                        // An empty basis locks Item[6] instead of storing a direction. Otherwise
                        // 纵向合并 stores 'V' and 横向合并 stores 'H'.
                        if (DsAttribute.ZDHBXLSJYJ == "")
                        {
                            for (int i = 0; i < this.propertyGridExRep.Item.Count; i++)
                            {
                                propertyGridExRep.Item[6].IsReadOnly = true;
                            }
                        }
                        else
                        {
                            for (int i = 0; i < MergeDirectionItem.Length; i++)
                            {
                                if (propertyGridExRep.SelectedGridItem.Value.ToString() == MergeDirectionItem[i].Text)
                                {
                                    DsAttribute.ZDHBFX = MergeDirectionItem[i].Value;
                                }
                            }
                        }
                        break;
                    case "位置":
                        {
                            // The field name MC is what gets written into the sheet cell chosen
                            // for this field.
                            cellValue = DsAttribute.MC;
                            if (itemValue == "")//从位置项里删除字符
                            {
                                // Clearing the row empties the old cell, resets the coordinates
                                // and spans to 0 and clears the add-in's Position, so the next
                                // EditDataSourceAttritute call shows no position.
                                if (DsAttribute.KSHH != 0 && DsAttribute.DYLH != 0)
                                {
                                    ((Range)((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[DsAttribute.KSHH, DsAttribute.DYLH]).Value2 = "";
                                }
                                DsAttribute.WeiZhi.hang = 0;//与具体的字段关联
                                DsAttribute.WeiZhi.lie = 0;
                                DsAttribute.KYLS = 0;
                                DsAttribute.KYHS = 0;
                                DsAttribute.KSHH = 0;
                                DsAttribute.DYLH = 0;
                                Globals.ThisAddIn.Position = "";
                            }
                            else
                            {
                                // A new position first blanks the cell used before, then writes
                                // the field name into the active cell, selects it and records its
                                // row and column as both WeiZhi and KSHH/DYLH.
                                if (DsAttribute.KSHH != 0 && DsAttribute.DYLH != 0)
                                {
                                    ((Range)((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[DsAttribute.KSHH, DsAttribute.DYLH]).Value2 = "";
                                } 
                                int aa = Globals.ThisAddIn.Application.ActiveCell.Row;
                                int bb = Globals.ThisAddIn.Application.ActiveCell.Column;

                                ((Range)A_Sheet.Cells[aa, bb]).Value2 = cellValue;
                                ((Range)A_Sheet.Cells[aa, bb]).Select();
                                m_cellRange = (Range)A_Sheet.Cells[aa, bb];
                                DsAttribute.WeiZhi.hang = aa;
                                DsAttribute.WeiZhi.lie = bb;
                                DsAttribute.KSHH = aa;
                                DsAttribute.DYLH = bb;

                                // MergeCells comes back as an object, so it is compared through
                                // its text "True". For an active cell in merged B2:C4, MergeArea
                                // gives 3 rows for Item[4] (跨越行数) and 2 columns for Item[3]
                                // (跨越列数); both indexes assume the 位置 row is present.
                                if (m_cellRange.MergeCells.ToString() == "True")
                                {
                                    kRowCnt = m_cellRange.MergeArea.Rows.Count;
                                    propertyGridExRep.Item[4].Value = kRowCnt;
                                    DsAttribute.KYHS = kRowCnt;
                                }
                                if (m_cellRange.MergeCells.ToString() == "True")
                                {
                                    kColCnt = m_cellRange.MergeArea.Columns.Count;
                                    propertyGridExRep.Item[3].Value = kColCnt;
                                    DsAttribute.KYLS = kColCnt;
                                }
                            }
                        }
                        break;
                    // Sets the stored title and the active chart's title; with no active chart the
                    // cast or access throws and the catch below shows the message.
                    case "图表标题":
                        chartpty.Title = itemValue;
                        ((Microsoft.Office.Interop.Excel._Chart)((Microsoft.Office.Interop.Excel._Workbook)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveWorkbook).ActiveChart).ChartTitle.Text = itemValue;
                        break;
                }
                // Redraws the grid so read-only changes and values written by index become
                // visible.
                this.propertyGridExRep.Refresh();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        #endregion

        #region 保存Excel以及Report
        /// <summary>
        /// 保存报表
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void SaveButton_Click(object sender, EventArgs e)
        {
            // Saves the report definition on the server, then saves and uploads the template
            // workbook. Any exception from these steps, including one passed on by
            // closeApplication, ends up in the message box at the end.
            try
            {
                // The status bar keeps this text on every early return; only a successful save
                // replaces it.
                Globals.ThisAddIn.Application.StatusBar = "正在保存报表.....";
                DataCommunication dataConnn = DataCommunication.GetInstance();
                if (Rep == null)
                {
                    return;
                }
                else if (Rep.WJM == rep.BBMC)
                {
                    MessageBox.Show("文件名的格式不正确,请重新输入!");
                    return;
                }

                // The XML comes from Import and is parsed so duplicate SJYInfo elements can be
                // removed before sending.
                string xmlString = Import.SavaReportInfo(Rep);
                XElement x1 = XElement.Parse(xmlString);
                // data is the SJY_ID attribute of each SJYInfo element, datas the elements
                // themselves.
                var data = from el in (x1.Element("SJYInfos").Elements("SJYInfo")).Attributes("SJY_ID") select el.Value;

                var datas = from el in x1.Element("SJYInfos").Elements("SJYInfo") select el;
                // Runs only when some SJY_ID repeats: three SJYInfo elements with IDs X, Y and X
                // give 2 distinct IDs but 3 elements, so the second X element is removed.
                if (data.Distinct().Count() > 0 && datas.Count() > data.Distinct().Count())
                {
                    ArrayList array = new ArrayList();
                    foreach (var item in data.Distinct())
                    {
                        array.Add(item);
                    }
                    for (int i = 0; i < array.Count; i++)
                    {
                        // For each distinct ID the first element with it is kept and every later
                        // one removed, so document order decides which copy survives.
                        bool kept = false;
                        // ToList takes a snapshot, so removing elements does not disturb the query
                        // while it is being walked.
                        foreach (var item in datas.ToList())
                        {
                            if (item.Attribute("SJY_ID").Value == array[i].ToString())
                            {
                                if (kept)
                                {
                                    item.Remove();
                                }
                                else
                                {
                                    kept = true;
                                }
                            }
                        }
                    }
                }

                vServerIP = Globals.ThisAddIn.IP;
                vServerID = Globals.ThisAddIn.Service;
                vPort = Globals.ThisAddIn.Port;
                // The cleaned XML, not the original string, is what the server receives.
                string str = dataConnn.SaveReport(vServerIP, vServerID, vPort, xtid, x1.ToString());
                // Only this exact reply text counts as success; any other reply is shown as an
                // error and the workbook is neither saved nor uploaded.
                if (str == "success：保存报表成功")
                {
                    Globals.ThisAddIn.Application.StatusBar = "报表保存成功";
                    TipWindows tp = new TipWindows();
                    tp.ShowDialog();

                    // The file steps run only when WJM contains a slash.
                    int l = Rep.WJM.LastIndexOf("/");
                    if (l > -1)
                    {
                        string ftpPassword = Globals.ThisAddIn.FtpPwd;
                        string ftpUserName = Globals.ThisAddIn.FtpUser;
                        string ftpIP = Globals.ThisAddIn.FtpIP;

                        if (TemplateFile == null)
                        {
                            // With WJM ending in /dir/Report1.xlsx, p is the last slash and jj the
                            // last dot, giving strText "Report1" and urlPath everything up to the
                            // slash. If either is missing, strText keeps the value from an earlier
                            // save.
                            int p = Rep.WJM.LastIndexOf("/");
                            int jj = Rep.WJM.LastIndexOf(".");
                            if (p > -1 && jj > -1)
                            {
                                strText = Rep.WJM.Substring(p+1, jj - p-1);
                            }
                            urlPath = Rep.WJM.Substring(0,p+1);
                            string sn = A_Excel.Path;
                            // The local copy goes next to Application.Path under the name from
                            // WJM, for example Report1.xlsx.
                            SavePath = sn + "\\" + strText + ".xlsx";
                            if (!SaveExcel(SavePath))
                            {
                                return;
                            }
                            // The workbook is closed after saving and before the upload, then
                            // reopened from the same path, so Excel holds no open copy while the
                            // file is read for upload and the add-in works on the saved file
                            // afterwards.
                            closeApplication();
                            string ftp = "ftp://" + ftpIP + "/";
                            FTPOperator.UpLoad(SavePath, ftpUserName, ftpPassword, ftp);
                            // Every optional argument of Workbooks.Open is left at its default;
                            // the reopened workbook and its active sheet replace a_Book and
                            // a_Sheet so later saves use them.
                            a_Book = Globals.ThisAddIn.Application.Workbooks.Open(SavePath, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value);
                            a_Sheet = (Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
                        }
                        else
                        {
                            // With a template path the name from WJM is still cut into strText,
                            // but the workbook is saved, closed, uploaded and reopened at
                            // TemplateFile.
                            int p = Rep.WJM.LastIndexOf("/");
                            int jj = Rep.WJM.LastIndexOf(".");
                            if (p > -1 && jj > -1)
                            {
                                strText = Rep.WJM.Substring(p+1, jj - p-1);
                            }
                            if (!SaveExcel(TemplateFile))
                            {
                                return;
                            }
                            string ftp = "ftp://" + ftpIP + "/";
                            closeApplication();
                            FTPOperator.UpLoad(TemplateFile, ftpUserName, ftpPassword, ftp);
                            a_Book = Globals.ThisAddIn.Application.Workbooks.Open(templateFile, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value, System.Reflection.Missing.Value,
                            System.Reflection.Missing.Value);
                            // A failed reopen is turned into an exception so the catch below
                            // reports it.
                            if (a_Book == null)
                            {
                                throw new Exception("打开模版文件出错");
                            }
                            a_Sheet = (Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
                        }
                    }
                }
                else
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show(str, "错误信息", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    return;
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// 保存excel报表到文件夹路径下
        /// </summary>
        /// <param name="SavePath"></param>
        /// <returns></returns>
        public bool SaveExcel(string SavePath)
        {
            // Returns true only when SaveAs finished; on failure the message is shown and false
            // tells the caller to stop.
            bool result = false;
            try
            {
                // With alerts off, SaveAs overwrites an existing file without asking; the setting
                // is left off afterwards.
                a_Excel.DisplayAlerts = false;
                A_Sheet.SaveAs(SavePath, miss, miss, miss, miss, miss,
                Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange,
                miss, miss, miss);
                result = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return result;
        }
        /// <summary>
        /// 关闭打开的模板excel
        /// </summary>
        public void closeApplication()
        {
            // Closes the workbook that owns A_Sheet without saving, since SaveExcel has already
            // written it. A null a_Excel skips the close; an error is passed on to the caller.
            try
            {
                if (this.a_Excel != null)
                {
                    ((Microsoft.Office.Interop.Excel._Workbook)A_Sheet.Parent).Close(false, miss, miss);
                }
            }
            catch (Exception e)
            {
                throw (e);
            }
        }
        #endregion
        #region 生成的模板属性

        private void toolStripSave_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
        }
        #endregion

        public void CellEditReport(Report report)
        {
            // Same flow as EditReport but fills propertyGECell; the report parameter is replaced
            // by Rep and RepId is copied in.
            Rep.BB_ID = RepId;
            report = Rep;
            this.propertyGECell.ShowCustomProperties = true;
            this.propertyGECell.Item.Clear();

            // Format rules match EditReport: null becomes Excel and an unknown format adds no row.
            if (report.BBGS == null)
            {
                report.BBGS = "Excel";
                this.propertyGECell.Item.Add("a1", "报表格式", ReportLx.Excel, ReportLx.Excel, false,
                   "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
            }
            else
            {
                switch (report.BBGS)
                {
                    case "Excel":
                        this.propertyGECell.Item.Add("a1", "报表格式", ReportLx.Excel, ReportLx.Excel, false,
                           "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "Word":
                        this.propertyGECell.Item.Add("a1", "报表格式", ReportLx.Word, ReportLx.Word, false,
                            "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "PPT":
                        this.propertyGECell.Item.Add("a1", "报表格式", ReportLx.PPT, ReportLx.PPT, false,
                           "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                }
            }
            if (report.WJM == null)
            {
                // Unlike EditReport, a missing file name here is just BBMC plus ".xlsx", with no
                // FTP prefix: BBMC "Report1" gives "Report1.xlsx".
                report.WJM = report.BBMC + ".xlsx";
                this.propertyGECell.Item.Add("a2", "文件名称", report.WJM, report.WJM, false,
                  "报表的基本信息", "模板文件名称", true);
            }
            else
            {
                this.propertyGECell.Item.Add("a2", "文件名称", report.WJM, report.WJM, false,
                    "报表的基本信息", "模板文件名称", true);
            }
            this.propertyGECell.Item.Add("a3", "报表名称", report.BBMC, report.BBMC, false,
                "报表的基本信息", "生成后的报表文件名", true);

            if (report.SetTuBiao == null)
            {
                this.propertyGECell.Item.Add("a4", "设置图标", "点击设置图标", "点击设置图标", false,
                    "报表的图标信息", "生成报表后的图标", true);
            }
            else
            {
                this.propertyGECell.Item.Add("a4", "设置图标", report.SetTuBiao, report.SetTuBiao, false,
                   "报表的图标信息", "生成报表后的图标", true);
            }
            // The icon row is the last one added and opens SetRepIcon when clicked.
            PropertyGridEx.CustomProperty item = this.propertyGECell.Item[this.propertyGECell.Item.Count - 1];
            item.OnClick += new UICustomEventEditor.OnClick(this.SetRepIcon);

            this.propertyGECell.SelectedObject = this.propertyGECell.Item;

            this.propertyGECell.Refresh();
        }

        public void SetChart(ChartAttribute chartPrpt)
        {
            // Shows a chart's field, title and type in propertyGridExRep; only the 图表标题 label is
            // handled by that grid's value-changed handler.
            this.propertyGridExRep.ShowCustomProperties = true;
            this.propertyGridExRep.Item.Clear();

            // A null Field becomes "Excel" and the row shows a ReportLx member chosen by Field; a
            // Field other than Excel, Word or PPT adds no first row.
            if (chartPrpt.Field == null)
            {
                chartPrpt.Field = "Excel";
                this.propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.Excel, ReportLx.Excel, false,
                   "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
            }
            else
            {
                switch (chartPrpt.Field)
                {
                    case "Excel":
                        this.propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.Excel, ReportLx.Excel, false,
                           "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "Word":
                        this.propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.Word, ReportLx.Word, false,
                            "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "PPT":
                        this.propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.PPT, ReportLx.PPT, false,
                           "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                }
            }
            // Null title and type become empty strings on the chart object before their rows are
            // added.
            if (chartPrpt.Title == null)
            {
                chartPrpt.Title = "";
                this.propertyGridExRep.Item.Add("a2", "图表标题", chartPrpt.Title, chartPrpt.Title, false,
                  "图表的基本信息", "模板文件名称", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("a2", "图表标题", chartPrpt.Title, chartPrpt.Title, false,
                    "图表的基本信息", "模板文件名称", true);
            }
            if (chartPrpt.Type == null)
            {
                chartPrpt.Type = "";
                this.propertyGridExRep.Item.Add("a3", "图表样式", chartPrpt.Type, chartPrpt.Type, false,
                  "图表的基本信息", "生成后的报表文件名", true);
            }
            else
            {
                this.propertyGridExRep.Item.Add("a3", "图表样式", chartPrpt.Type, chartPrpt.Type, false,
                    "图表的基本信息", "生成后的报表文件名", true);
            }

            this.propertyGridExRep.SelectedObject = this.propertyGridExRep.Item;
            this.propertyGridExRep.Refresh();
        }
        /// <summary>
        /// 编辑CellsAttribute类型对象得到显示
        /// </summary>
        /// <param name="SX_cells"></param>
        /// <param name="hang"></param>
        /// <param name="lie"></param>
        public void CellExpandAttribute(CellsAttribute SX_cells, int hang, int lie)
        {
            // Shows one cell's extended attributes in propertyGECell and syncs the ribbon's
            // FillWay and AutoFill toggles with it. hang and lie are the cell's row and column and
            // are combined with the sheet name to look up its GridArea.
            SX_Cells = SX_cells;
            string excelTable = ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name;
            this.propertyGECell.ShowCustomProperties = true;
            this.propertyGECell.Item.Clear();

            // ID, row and column are read-only, so they cannot be edited from the grid.
            this.propertyGECell.Item.Add("a1", "ID", SX_cells.ID, SX_cells.ID, true,
                  "单元格扩展属性", "单元格扩展属性唯一标识", true);
            this.propertyGECell.Item.Add("a2", "当前行", hang, hang, true,
                "单元格扩展属性", "单元格当前所在行", true);
            this.propertyGECell.Item.Add("a3", "当前列", lie, lie, true,
                "单元格扩展属性", "单元格当前所在列", true);

            if (SX_cells.DataSourceField == null)
            {
                SX_cells.DataSourceField = "";
                this.propertyGECell.Item.Add("a4", "数据源字段", SX_cells.DataSourceField, SX_cells.DataSourceField, true,
                    "单元格扩展属性", "对应的数据源字段", true);
            }
            else
            {
                this.propertyGECell.Item.Add("a4", "数据源字段", SX_cells.DataSourceField, SX_cells.DataSourceField, true,
                    "单元格扩展属性", "对应的数据源字段", true);
            }

            // A cell with no type shows 编辑类型 as None with the stored value 3 and clears both
            // ribbon toggles.
            if (SX_cells.Type == null)
            {
                Globals.Ribbons.MyRibbon.FillWay.Checked = false;
                Globals.Ribbons.MyRibbon.AutoFill.Checked = false;
                this.propertyGECell.Item.Add("a5", "编辑类型",3, edittype.None, false,
                    "单元格扩展属性", "对应的数据源字段", true);
            }
            else
            {
                // Convert.ToInt32 throws on a non-numeric Type, and a number outside 0 to 4 adds
                // no 编辑类型 row at all, which shifts every later row.
                if (Convert.ToInt32(SX_cells.Type) == 0)
                {
                    Globals.Ribbons.MyRibbon.FillWay.Checked = false;
                    Globals.Ribbons.MyRibbon.AutoFill.Checked = false;
                    this.propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.文本, false,
                   "单元格扩展属性", "对应的数据源字段", true);
                }
                if (Convert.ToInt32(SX_cells.Type) == 1)
                {
                    Globals.Ribbons.MyRibbon.FillWay.Checked = false;
                    Globals.Ribbons.MyRibbon.AutoFill.Checked = false;
                    this.propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.数据源, false, 
                   "单元格扩展属性", "对应的数据源字段", true);
                }
                if (Convert.ToInt32(SX_cells.Type) == 2)
                {
                    Globals.Ribbons.MyRibbon.FillWay.Checked = false;
                    Globals.Ribbons.MyRibbon.AutoFill.Checked = false;
                    this.propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.组件, false,
                   "单元格扩展属性", "对应的数据源字段", true);
                }
                if (Convert.ToInt32(SX_cells.Type) == 3)
                {
                    Globals.Ribbons.MyRibbon.FillWay.Checked = false;
                    Globals.Ribbons.MyRibbon.AutoFill.Checked = false;
                    this.propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.None, false,
                    "单元格扩展属性", "对应的数据源字段", true);
                }
                // For a GridArea cell the ribbon toggles follow the stored area instead of being
                // cleared.
                if (Convert.ToInt32(SX_cells.Type) == 4)
                {
                    // The lookup uses the collection held by
                    // Globals.ThisAddIn.vDataUserControl.vAttributeEditor, read into a local that
                    // hides the field of the same name.
                    GridAreaCollection vGridAreaCollection = new GridAreaCollection();
                    vGridAreaCollection = Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection;
                    if (vGridAreaCollection.Count > 0)
                    {
                        foreach (GridArea item in vGridAreaCollection)
                        {
                            // Areas are keyed by sheet, row and column of their top-left cell, so
                            // for cell row 3, column 2 on Sheet1 the key is "Sheet1,3,2". Only the
                            // top-left cell of an area finds a match.
                            if (item.ID == (excelTable + "," + hang.ToString() + "," + lie.ToString()))
                            {
                                // The matched area is kept in the gridArea field so theout can
                                // read it later.
                                gridArea = new GridArea();
                                gridArea = item;

                                if (item.Autofill == true)
                                {
                                    Globals.Ribbons.MyRibbon.AutoFill.Checked = true;
                                }
                                else
                                {
                                    Globals.Ribbons.MyRibbon.AutoFill.Checked = false;
                                }

                                // Fillway "H" checks FillWay and any other value clears it; either
                                // branch ends the loop, so only the first matching area counts.
                                if (item.Fillway == "H")
                                {
                                   Globals.Ribbons.MyRibbon.FillWay.Checked = true;
                                   break;
                                }
                                else
                                {
                                    Globals.Ribbons.MyRibbon.FillWay.Checked = false;
                                    break;
                                }
                            }
                        }
                    }

                    this.propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.GridArea, false,
                    "单元格扩展属性", "对应的数据源字段", true);
                }
            }

            // Data-source cells (Type "1") get a 是否合并 row bound to the Value/Text pairs from
            // Ranges.SetBoolRange; that row becomes Item[5] and pushes 数据源 to Item[6].
            if (SX_cells.Type == "1")
            {
                if (SX_cells.IsMerge)
                {
                    Ranges[] ranges = Ranges.SetBoolRange();
                    this.propertyGECell.Item.Add("a5", "是否合并", SX_cells.IsMerge, Ranges.FindRangText(ranges, SX_cells.IsMerge.ToString()), false,
                    "单元格扩展属性", "是否合并相同字段", true);
                    this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].ValueMember = "Value";
                    this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].DisplayMember = "Text";
                    this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].Datasource = ranges;
                }
                else
                {
                    Ranges[] ranges = Ranges.SetBoolRange();
                    this.propertyGECell.Item.Add("a5", "是否合并", SX_cells.IsMerge, Ranges.FindRangText(ranges, SX_cells.IsMerge.ToString()), false,
                    "单元格扩展属性", "是否合并相同字段", true);
                    this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].ValueMember = "Value";
                    this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].DisplayMember = "Text";
                    this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].Datasource = ranges;
                }
            }

            // The data-source dropdown binds the ID/Name pairs from SetDataSoueceID, so the stored
            // value is the ID and the label is the name.
            DataSoueceID dsID = new DataSoueceID();
            DataSoueceID[] SjyID = dsID.SetDataSoueceID();
            // A cell with no data source gets an empty, read-only 数据源 row; the GridArea type
            // change unlocks it later.
            if (SX_cells.Sjyid == null)
            {
                this.propertyGECell.Item.Add("a7", "数据源", "", "", true,
                "单元格扩展属性", "表单显示区域的数据源", true);
                this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].ValueMember = "ID";
                this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].DisplayMember = "Name";
                this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].Datasource = SjyID;
            }
            else
            {
                string SjyName = "";
                // Looks up the name for the stored ID; the last match wins and an unknown ID
                // leaves the label empty.
                for (int i = 0; i < SjyID.Length; i++)
                {
                    if (SX_cells.Sjyid == SjyID[i].ID)
                    {
                        SjyName = SjyID[i].Name;
                    }
                }

                this.propertyGECell.Item.Add("a7", "数据源", SX_cells.Sjyid, SjyName, false,
                "单元格扩展属性", "表单显示区域的数据源", true);
                this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].ValueMember = "ID";
                this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].DisplayMember = "Name";
                this.propertyGECell.Item[this.propertyGECell.Item.Count - 1].Datasource = SjyID;
            }

            this.propertyGECell.SelectedObject = this.propertyGECell.Item;
            this.propertyGECell.Refresh();
        }

        /// <summary>
        /// Matches the System.Timers Elapsed handler signature. Each call adds 5000 to timespan and
        /// reads the ComplexHead start and area size from gridArea, which must have been set by
        /// CellExpandAttribute first or the access to ComplexHead throws.
        /// </summary>
        public void theout(Object source, ElapsedEventArgs e)
        {
            timespan += 5000;
            if (gridArea.ComplexHead != null)
            {
                int starthang = gridArea.ComplexHead.Starthang;
                int startlie = gridArea.ComplexHead.Startlie;
                int hangcount = gridArea.Hangcount;
                int liecount = gridArea.Liecount;
            }
        }

        /// <summary>
        /// Returns the active cell's formula text when it has one and an empty string otherwise; it
        /// has the OnClick hook shape used by the other row hooks.
        /// </summary>
        private object SetFormula(object sender, EventArgs e)
        {
            if ((bool)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveCell.HasFormula)
            {
                return ((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveCell.Formula.ToString();
            }
            else
            {
                return "";
            }
        }
        /// <summary>
        /// 数据源字段单元格属性对话框工作,当属性里的值发生改变的时候的处理方法
        /// </summary>
        private void propertyGECell_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            // Handles edits in propertyGECell, mostly for the cell shown by CellExpandAttribute.
            // Cell IDs have the form "sheet,row,column" and every change goes through
            // Globals.ThisAddIn.vCellsAttributeCollection.
            string item = e.ChangedItem.Label;
            string value = e.ChangedItem.Value.ToString();
            // The active sheet's name is the first part of every cell ID built below.
            string excelTable = ((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Name;

            try
            {
                switch (item)
                {
                    case "编辑类型":
                        // Choosing 文本 or None applies the type to every cell of the current
                        // selection, not just the cell shown in the grid.
                        if (value == "文本" || value == "None")
                        {
                            int originalRow;//选中部分区域最顶部的行号
                            int originalCol;//选中区域最左侧的列号 
                            int selecetedRowsCount;//选中区域的总行数
                            int selecetedColsCount;//选中区域的总列数
                            originalRow = Globals.ThisAddIn.Selection.Row;
                            originalCol = Globals.ThisAddIn.Selection.Column;
                            selecetedRowsCount = Globals.ThisAddIn.Selection.Rows.Count;//选中区域的总行数
                            selecetedColsCount = Globals.ThisAddIn.Selection.Columns.Count;//选中区域的总列数

                            ArrayList[] arrayList = new ArrayList[selecetedRowsCount];
                            SearchCell searchCell = new SearchCell();
                            bool is1 = true;
                            // SetBiaoTouXml returns one list per selected row, and each entry is
                            // read as a column number: for a selection B3:C4 whose first list
                            // holds 2 and 3, the IDs are "Sheet1,3,2" and "Sheet1,3,3".
                            arrayList = searchCell.SetBiaoTouXml(selecetedRowsCount, selecetedColsCount, originalRow, originalCol, is1);

                            for (int i = 0; i < arrayList.Count(); i++)
                            {
                                for (int j = 0; j < arrayList[i].Count; j++)
                                {
                                    string id = excelTable + "," + (originalRow + i) + "," + arrayList[i][j];
                                    CellsAttribute vCell = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, id);
                                    if (vCell != null)
                                    {
                                        // An existing cell that is not a GridArea just gets the
                                        // new type code from TypeTextToValue.
                                        if (vCell.Type != "4")
                                        {
                                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, id).Type = SX_Cells.TypeTextToValue(value);
                                            continue;
                                        }
                                        else
                                        {
                                            // A GridArea cell needs confirmation: the comment on
                                            // the selection's top-left cell is removed, then the
                                            // user is asked whether to drop the area.
                                            int origRow;
                                            int origCol;
                                            origRow = Globals.ThisAddIn.Selection.Row;
                                            origCol = Globals.ThisAddIn.Selection.Column;
                                            Range tCell;
                                            tCell =
                                                (Range)((Microsoft.Office.Interop.Excel._Worksheet)
                                                     ((Microsoft.Office.Interop.Excel._Application)
                                                      Globals.ThisAddIn.Application).ActiveSheet).Cells[
                                                    origRow, origCol];
                                            if (tCell.Comment != null)
                                                tCell.Comment.Delete();
                                            DialogResult result = XtraMessageBox.Show("此处已设置为GridArea控件，改变类型将删除该控件\n，确定要采用该操作吗？", "提示信息", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
                                            // On OK the attribute is replaced by a fresh one that
                                            // keeps only row, column and ID, so its type and data
                                            // source are cleared, and the matching GridArea is
                                            // removed from the editor's collection. Cancel leaves
                                            // the handler at once, so the remaining cells are not
                                            // changed.
                                            if (result == DialogResult.OK)
                                            {
                                                CellsAttribute cCELL = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, id);
                                                CellsAttribute cCEL = new CellsAttribute();
                                                cCEL.CurrentHang = cCELL.CurrentHang;
                                                cCEL.CurrentLie = cCELL.CurrentLie;
                                                cCEL.ID = cCELL.ID;
                                                GridArea area = new GridArea();
                                                area.ID = cCELL.ID;
                                                Globals.ThisAddIn.vCellsAttributeCollection.Remove(cCELL);
                                                Globals.ThisAddIn.vCellsAttributeCollection.Add(cCEL);
                                                GridArea garea = Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection.Find(Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection, area);
                                                if (area != null)
                                                {
                                                    Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection.Remove(garea);
                                                    continue;
                                                }
                                            }
                                            else
                                            {
                                                return;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // A cell with no attribute yet is added with Type "0" and
                                        // its row, column and ID.
                                        CellsAttribute CellBiao = new CellsAttribute();
                                        CellBiao.CurrentHang = originalRow + i;
                                        CellBiao.CurrentLie = Convert.ToInt32(arrayList[i][j]);
                                        CellBiao.ID = excelTable + "," + CellBiao.CurrentHang + "," + CellBiao.CurrentLie;
                                        CellBiao.Type = "0";
                                        Globals.ThisAddIn.vCellsAttributeCollection.Add(CellBiao);
                                    }
                                }
                            }
                        }

                        // For a data-source cell the new type is stored on the entry found by
                        // SX_Cells.ID.
                        if (SX_Cells.Type == "1")
                        {
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).Type = (SX_Cells.TypeTextToValue(value));
                            this.propertyGridExRep.Item[3].IsReadOnly = false;
                        }
                        // Turning the shown cell into a GridArea stores the type and the
                        // selection's size on its attribute, unlocks and clears Item[5] and resets
                        // Sjyid so a data source is chosen again. Item[5] is the 数据源 row only when
                        // no 是否合并 row was added.
                        if (value == "GridArea")
                        {
                            int origRow;
                            int origCol;
                            origRow = Globals.ThisAddIn.Selection.Row;
                            origCol = Globals.ThisAddIn.Selection.Column;

                            Range tCell;
                            tCell = (Range)((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[origRow, origCol];
                            if (tCell.Comment != null)
                                tCell.Comment.Delete();
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).Type = (SX_Cells.TypeTextToValue(value));
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).AreaRows = Globals.ThisAddIn.Selection.Rows.Count;
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).AreaColunms = Globals.ThisAddIn.Selection.Columns.Count;

                            this.propertyGECell.Item[5].IsReadOnly = false;
                            this.propertyGECell.Item[5].Value = "";

                            if (SX_Cells.Sjyid != null)
                            {
                                SX_Cells.Sjyid = "";
                            }

                            // Records the selection as a GridArea keyed by its top-left cell,
                            // replacing any earlier area with the same key.
                            SetGridAreas(Globals.ThisAddIn.Selection.Row, Globals.ThisAddIn.Selection.Column, Globals.ThisAddIn.Selection.Rows.Count, Globals.ThisAddIn.Selection.Columns.Count);

                            // Draws a frame around the selection's outer edges so the area stays
                            // visible in the sheet.
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop].Weight = 3;
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].Weight = 3;
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft].Weight = 3;
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
                            Globals.ThisAddIn.Selection.Borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight].Weight = 3;

                            // For a selection B2:D5 this gives firstRow 2, firstColumn 2, lastRow
                            // 5 and lastColumn 4; the comment lists start and end rows and the
                            // ExcelColumnConvert text of both columns.
                            int firstRow = Globals.ThisAddIn.Selection.Row;
                            int firstColumn = Globals.ThisAddIn.Selection.Column;
                            int lastRow = firstRow + Globals.ThisAddIn.Selection.Rows.Count - 1;
                            int lastColumn = firstColumn + Globals.ThisAddIn.Selection.Columns.Count - 1;
                            Microsoft.Office.Interop.Excel.Range tCELL;
                            tCELL = (Microsoft.Office.Interop.Excel.Range)((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[firstRow, firstColumn];
                            tCELL.AddComment("表单显示区：" + "\r\n起始行：" + firstRow + "\r\n起始列：" + GongNengHanshu.ExcelColumnConvert(firstColumn) + "\r\n结束行：" + lastRow + "\r\n结束列：" + GongNengHanshu.ExcelColumnConvert(lastColumn));
                        }
                        break;
                    case "数据源字段":
                        SX_Cells.DataSourceField = value;
                        break;
                    case "数据源":
                        {
                            // The dropdown hands back the chosen name, so it is mapped to its ID
                            // here; SjyName ends up holding the ID, or an empty string when no
                            // name matches.
                            DataSoueceID dsID = new DataSoueceID();
                            DataSoueceID[] SjyID = dsID.SetDataSoueceID();
                            string SjyName = "";
                            for (int i = 0; i < SjyID.Length; i++)
                            {
                                if (SjyID[i].Name == value)
                                {
                                    SjyName = SjyID[i].ID;
                                    break;
                                }
                            }
                            // The ID is stored on the cell attribute and on the GridArea keyed by
                            // the cell's ID; a cell with no such area makes the second step throw,
                            // and the catch below shows the message.
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).Sjyid = SjyName;
                            GridArea area = new GridArea();
                            area.ID = SX_Cells.ID;
                            vGridAreaCollection.Find(vGridAreaCollection, area).DatasourceID = SjyName;

                            Microsoft.Office.Interop.Excel.Range origCell;
                            origCell = (Microsoft.Office.Interop.Excel.Range)((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[SX_Cells.CurrentHang, SX_Cells.CurrentLie];
                            // The comment is deleted and recreated with a 数据源 line added, then
                            // enlarged by 20 in height and 30 in width to fit the extra line. Each
                            // later change adds another such line.
                            if (origCell.Comment != null)
                            {
                                string content = origCell.Comment.Text(miss, miss, miss);
                                origCell.Comment.Delete();
                                origCell.AddComment(content + "\r\n" + "数据源：" + SjyName);
                                origCell.Comment.Shape.Height = origCell.Comment.Shape.Height + 20;
                                origCell.Comment.Shape.Width = origCell.Comment.Shape.Width + 30;
                            }
                        }
                        break;
                    case "设置图标":
                        // These report cases let the cell grid edit a report shown by
                        // CellEditReport; only 报表名称 also renames the selected tree node.
                        Rep.SetTuBiao = value;
                        break;
                    case "报表格式":
                        Rep.BBGS = value;
                        break;
                    case "报表名称":
                        Globals.ThisAddIn.vDataUserControl.treeViewRep.SelectedNode.Text = value;
                        Rep.BBMC = value;
                        break;
                    case "文件名称":
                        Rep.WJM = value;
                        break;

                    case "是否合并":
                        {
                            // Maps the chosen label back to its value through the same Value/Text
                            // pairs used to build the row, then stores it as a bool.
                            Ranges[] ranges = Ranges.SetBoolRange();
                            this.SX_Cells.IsMerge = Convert.ToBoolean(Ranges.FindRangValue(ranges, value));
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
        }

        public void ComopentAttribute(Chart chart)
        {
            // Shows a chart's ID and two of its values as read-only rows in propertyGECell and
            // keeps the chart for later use.
            this.chart = chart;
            this.propertyGECell.ShowCustomProperties = true;
            this.propertyGECell.Item.Clear();

            this.propertyGECell.Item.Add("a1", "ID", chart.ID, chart.ID, true,
                  "图表属性", "单元格扩展属性唯一标识", true);
            this.propertyGECell.Item.Add("a2", "属性1", chart.DataSourceField, chart.DataSourceField, true,
                "图表属性", "图表属性1", true);
            this.propertyGECell.Item.Add("a3", "属性2", chart.Type, chart.Type, true,
                "图表属性", "图表属性2", true);
            this.propertyGECell.SelectedObject = this.propertyGECell.Item;
            this.propertyGECell.Refresh();
        }

        /// <summary>
        /// 当前选中的是多个单元格时候,把表头间的关系存进GridAreaCollection集合中
        /// </summary>
        /// <param name="hang"></param>
        /// <param name="lie"></param>
        /// <param name="hangcount"></param>
        /// <param name="liecount"></param>
        private void SetGridAreas(int hang, int lie, int hangcount, int liecount)
        {
            // Records a GridArea keyed by the sheet name and its top-left row and column, with one
            // position ID for each cell in row-major order. For hang 2, lie 3, hangcount 2 and
            // liecount 2 on Sheet1 the positions are "Sheet1,2,3", "Sheet1,2,4", "Sheet1,3,3" and
            // "Sheet1,3,4".
            string excelTable = ((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Name;
            GridArea gridArea = new GridArea();
            List<string> Position = new List<string>();
            gridArea.ID = excelTable + "," + hang.ToString() + "," + lie.ToString();
            for (int i = 0; i < hangcount; i++)
            {
                for (int j = 0; j < liecount; j++)
                {
                    string ID = excelTable + "," + (hang + i).ToString() + "," + (lie + j).ToString();
                    Position.Add(ID);
                }
            }

            gridArea.Position = Position;
            gridArea.Hangcount = hangcount;
            gridArea.Liecount = liecount;

            // If the collection already holds a matching area, the old entry is removed first so
            // only the new definition remains.
            if (vGridAreaCollection.Contains(vGridAreaCollection, gridArea))
            {
                vGridAreaCollection.Remove(vGridAreaCollection.Find(vGridAreaCollection, gridArea));
                vGridAreaCollection.Add(gridArea);
            }
            else
            {
                vGridAreaCollection.Add(gridArea);
            }
        }
        /// <summary>
        /// 当拖动字段进入了其他已经设置好的GridArea时会弹出提示框提醒是否覆盖
        /// </summary>
        public bool[] SetMessageByOtherSjyEnterNowGrid(int hang, int lie, string syjid)
        {
            // Element 0 is true when the dropped cell falls inside a GridArea on this sheet that
            // uses another data source; element 1 is true only if the user then agreed to
            // overwrite.
            bool[] markSjy = new bool[2];//判断字段拖动是否覆盖原来的GridArea的数据源
            try
            {
                string currentWorksheetName = ((Microsoft.Office.Interop.Excel._Worksheet)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveSheet).Name;

                foreach (GridArea gridArea in vGridAreaCollection)
                {
                    // The area ID is split back into sheet name, first row and first column; a
                    // malformed ID throws during parsing and is reported by the catch.
                    string[] data = gridArea.ID.Split(',');
                    string sheetName = data[0];
                    int firstRow = int.Parse(data[1]);
                    int firstColumn = int.Parse(data[2]);
                    // The cell must lie within the area's rows and columns: an area "Sheet1,3,2"
                    // with Hangcount 4 and Liecount 3 covers rows 3 to 6 and columns 2 to 4, so a
                    // drop at row 5, column 4 with another data-source ID matches.
                    if (sheetName == currentWorksheetName && gridArea.DatasourceID != syjid && hang <= (firstRow + gridArea.Hangcount - 1) && hang >= firstRow && lie <= (firstColumn + gridArea.Liecount - 1) && lie >= firstColumn)
                    {
                        markSjy[0] = true;
                        // The default button is No, so pressing Enter keeps the existing area.
                        DialogResult resu = XtraMessageBox.Show("拖动字段进入了已经设置好的GridArea中，是否覆盖,谨慎操作，不可恢复", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2);
                        if (resu == DialogResult.Yes)
                        {
                            markSjy[1] = true;
                            // The loop ends right after Remove, so the enumeration never goes on
                            // over the changed collection.
                            vGridAreaCollection.Remove(gridArea);
                            break;
                        }
                        else
                        {
                            markSjy[1] = false;
                            break;

                        }
                    }
                    else
                    {
                        if (markSjy[0])
                        {
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
            return markSjy;
        }
    }
}
