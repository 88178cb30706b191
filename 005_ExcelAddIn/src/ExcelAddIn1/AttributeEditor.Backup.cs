/*
 * A user control that edits report-template settings through two PropertyGridEx grids.
 * propertyGridExRep shows report, data source, data source attribute or chart settings;
 * propertyGECell shows a cell's extended attributes or a chart component. Each Edit or Set method
 * clears its grid and refills it from the object already held in Rep, DtSource, DsAttribute or
 * SX_Cells. The PropertyValueChanged handlers map the edited display text back onto those objects,
 * and for positions onto worksheet cells. Several handlers address grid items by index, so the
 * order in which items are added is part of the contract. SaveButton_Click sends the serialized
 * report to the server, then saves, uploads over FTP and reopens the workbook.
 */
namespace ExcelAddIn1
{
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Windows.Forms;
    using System.Drawing;
    using System.Drawing.Imaging;
    using Microsoft.Office.Tools.Excel.Extensions;
    using DataCommunications;
    using System.Xml.Linq;
    using System.Collections;
    using System.Collections.Generic;
    using System.Linq;
    using System.Data;
    using Model;
    using System.IO;
    using PropertyGridEx;
    using ExcelAddIn1.单元格属性类;
    using Microsoft.Office.Interop.Excel;
    using DevExpress.XtraEditors;
    using IChart;
    using DataObjectManager;
    using System.Windows.Forms.Design;
    using System.Windows.Forms.Integration;

    /// <summary>
    /// The designer code at the end builds a split container holding propertyGridExRep (labelled
    /// 数据源属性) and propertyGECell (labelled 单元格扩展属性). It also adds a hidden toolbar whose save
    /// button is wired to SaveButton_Click.
    /// </summary>
    public class 备份AttributeEditor : System.Windows.Forms.UserControl, IAttributeEditor
    {
        #region 枚举定义

        /// <summary>
        /// Choices for the 报表格式 item. The change handler stores the edited value's string form in
        /// Rep.BBGS, so these member names must match the strings EditReport switches on.
        /// </summary>
        private enum ReportLx
        {
            Excel,
            Word,
            PPT
        }
        private enum SetBtou
        {
            设置表头 = 1,
            取消设置 = 2,
        }
        /// <summary>
        /// Numbered to match CellsAttribute.Type, which is stored as the strings "0" to "4".
        /// CellExpandAttribute picks the member with Convert.ToInt32(Type). Type 4 (GridArea) is
        /// the one the 文本/None bulk update leaves unchanged.
        /// </summary>
        private enum edittype
        {
            文本 = 0,
            数据源 = 1,
            组件 = 2,
            None = 3,
            GridArea = 4,
        }

        #endregion


        #region 变量定义

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolStrip toolStripSave;
        private System.Windows.Forms.ToolStripButton SaveButton;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        /// <summary>
        /// Passed for every optional COM argument of Workbooks.Open and SaveAs, so Excel uses its
        /// defaults.
        /// </summary>
        private object miss = System.Reflection.Missing.Value;
        /// <summary>
        /// Index 0 is empty, so a 1-based column number maps straight to its letter, e.g.
        /// m_colString[3] is "C"; only columns 1 to 26 are covered.
        /// </summary>
        private string[] m_colString = new string[] { "", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z" };

        /// <summary>
        /// Chart settings updated by the 图表标题 case of the report grid's change handler; SetChart
        /// works on the object passed to it instead.
        /// </summary>
        public ChartAttribute chartpty = new ChartAttribute();
        private Microsoft.Office.Interop.Excel.Application a_Excel;
        private DevExpress.XtraEditors.SplitContainerControl splitContainerControl1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label1;
        private Workbooks a_Books;
        private _Workbook a_Book;
        private Sheets a_Sheets;
        private _Worksheet a_Sheet;
        internal PropertyGridEx.PropertyGridEx propertyGridExRep;
        private System.Windows.Forms.Panel panel2;        
        internal PropertyGridEx.PropertyGridEx propertyGECell;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Label label3;
        /// <summary>
        /// Cell chosen in the last 位置 edit; its MergeArea supplies the spans stored in KYHS and
        /// KYLS.
        /// </summary>
        private Range m_cellRange;

        private Report rep;
        /// <summary>
        /// 数据源对象
        /// </summary>
        private DataSource dtSource;
        /// <summary>
        /// 数据源属性对象
        /// </summary>
        private DataSourceAttribute dsAttribute;
        //单元格对应数据源集合
        public GridAreaCollection vGridAreaCollection = new GridAreaCollection();

        /// <summary>
        /// Cell whose attributes propertyGECell shows. CellExpandAttribute sets it and
        /// propertyGECell_PropertyValueChanged reads it, so CellExpandAttribute must run before any
        /// edit in that grid.
        /// </summary>
        public ExcelAddIn1.单元格属性类.CellsAttribute SX_Cells;


        /// <summary>
        /// 定义行数
        /// </summary>
        private int kRowCnt;
        /// <summary>
        /// 定义列数
        /// </summary>
        private int kColCnt;
        /// <summary>
        /// 初始化WinForm对象
        /// </summary>
        private CustomizeForm cForm;
        /// <summary>
        /// Like cForm, this dialog is kept between edits and cleared only after an OK with a usable
        /// selection, so a cancelled instance is shown again next time.
        /// </summary>
        private DateSourceSelector dSelector;

        /// <summary>
        /// Last start position computed by QSWZ_OnClick. That callback returns this value unchanged
        /// when its conditions are not met, and it starts out empty.
        /// </summary>
        private string strRange = "";

        private ImportXml import;

        /// <summary>
        /// Chooses the save path in SaveButton_Click: when null, a path is built from Rep.WJM under
        /// Excel's folder; otherwise this file is saved and uploaded.
        /// </summary>
        private string templateFile;
        private string strText;
        private string urlPath;
        private string savePath;

        private string repId;

        /// <summary>
        /// 用于接收数据源通讯类get/set
        /// </summary>
        private string vServerIP;
        private string vServerID;
        private string vPort;
        /// <summary>
        /// Read from the add-in when the control is constructed, since field initializers run
        /// before the constructor body. Later changes to Globals.ThisAddIn.XTID are therefore not
        /// seen by SaveButton_Click.
        /// </summary>
        private string xtid = Globals.ThisAddIn.XTID;

        /// <summary>
        /// Set to true each time EditDataSourceAttritute fills the grid; nothing in this class sets
        /// it back.
        /// </summary>
        public bool ClickAttribute;
        public IChart.Chart chart;
        #endregion

        #region 属性

        /// <summary>
        /// Excel对象
        /// </summary>
        public Microsoft.Office.Interop.Excel.Application A_Excel
        {
            get { return a_Excel; }
            set { a_Excel = value; }
        }
        /// <summary>
        /// Excel的Books
        /// </summary>
        public Microsoft.Office.Interop.Excel.Workbooks A_Books
        {
            get { return a_Books; }
            set { a_Books = value; }
        }

        /// <summary>
        /// Excel的Book对象
        /// </summary>
        public Microsoft.Office.Interop.Excel._Workbook A_Book
        {
            get { return a_Book; }
            set { a_Book = value; }
        }

        /// <summary>
        /// Excel的Sheets
        /// </summary>
        public Microsoft.Office.Interop.Excel.Sheets A_Sheets
        {
            get { return a_Sheets; }
            set { a_Sheets = value; }
        }

        /// <summary>
        /// Excel的Sheet对象
        /// </summary>
        public Microsoft.Office.Interop.Excel._Worksheet A_Sheet
        {
            get { return a_Sheet; }
            set { a_Sheet = value; }
        }

        /// <summary>
        /// 报表
        /// </summary>
        public Report Rep
        {
            get { return rep; }
            set { rep = value; }
        }

        /// <summary>
        /// 数据源
        /// </summary>
        public DataSource DtSource
        {
            get { return dtSource; }
            set { dtSource = value; }
        }

        /// <summary>
        /// 数据源属性
        /// </summary>
        public DataSourceAttribute DsAttribute
        {
            get { return dsAttribute; }
            set { dsAttribute = value; }
        }

        /// <summary>
        /// Must be assigned before SaveButton_Click, which calls SavaReportInfo on it.
        /// </summary>
        internal ImportXml Import
        {
            get { return import; }
            set { import = value; }
        }

        public string TemplateFile
        {
            get { return templateFile; }
            set { templateFile = value; }
        }

        public string SavePath
        {
            get { return savePath; }
            set { savePath = value; }
        }

        /// <summary>
        /// Copied into Rep.BB_ID each time EditReport runs.
        /// </summary>
        public string RepId
        {
            get { return repId; }
            set { repId = value; }
        }

        #endregion

        #region 公共函数
        /// <summary>
        /// Requires the add-in's Application to exist. The active sheet is cast to Worksheet, so
        /// constructing the control while a chart sheet is active throws InvalidCastException.
        /// </summary>
        public 备份AttributeEditor()
        {
            InitializeComponent();
            a_Excel = Globals.ThisAddIn.Application;
            A_Sheet = (Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
        }

        #region PropertyGridEx自定义多选框的Click事件

        /// <summary>
        /// Click callback of the 表单最大行数 item added in EditDataSource; it returns the add-in's
        /// rowMaxCnt. BDZDLS_OnClick does the same for 表单最大列数 with colMaxCnt.
        /// </summary>
        private object BDZDHS_OnClick(System.Object sender, System.EventArgs e)
        {
            return Globals.ThisAddIn.rowMaxCnt;
        }

        private object BDZDLS_OnClick(System.Object sender, System.EventArgs e)
        {
            return Globals.ThisAddIn.colMaxCnt;
        }
        /// <summary>
        /// Click callback of the 起始位置 item. Item[5] is 数据源用途 only in the layout EditDataSource
        /// builds. Only when that item shows 行和列不固定 is strRange rebuilt from the active cell's
        /// converted column followed by its row number. In every other case, and after a shown
        /// error, the previous strRange is returned.
        /// </summary>
        private object QSWZ_OnClick(System.Object sender, System.EventArgs e)
        {
            try
            {
                if (propertyGridExRep.Item[5].DisplayName == "数据源用途")
                {
                    if (propertyGridExRep.Item[5].Value.ToString() == "行和列不固定")
                    {
                        strRange = GongNengHanshu.ExcelColumnConvert(Globals.ThisAddIn.Application.ActiveCell.Column) + Globals.ThisAddIn.Application.ActiveCell.Row.ToString();

                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return strRange;
        }

        private object DYLH_OnClick(System.Object sender, System.EventArgs e)
        {
            return Globals.ThisAddIn.Position;
        }

        #endregion
        /// <summary>
        /// Fills propertyGridExRep with items a1 to a4 in that order. The argument is replaced by
        /// Rep before use, so callers must set Rep, and RepId (copied into Rep.BB_ID), first. Null
        /// format and file name are defaulted on Rep itself.
        /// </summary>
        public void EditReport(Report report)
        {
            Rep.BB_ID = RepId;
            report = Rep;
            propertyGridExRep.ShowCustomProperties = true;
            propertyGridExRep.Item.Clear();

            if (report.BBGS == null)
            {
                report.BBGS = "Excel";
                propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.Excel, ReportLx.Excel, false, "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
            }
            else
            {
                // A BBGS other than Excel, Word or PPT adds no a1 item. That moves 文件名称 off
                // Item[1], the index the 报表名称 change case rewrites.
                switch (report.BBGS)
                {
                    case "Excel":
                        propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.Excel, ReportLx.Excel, false, "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "Word":
                        propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.Word, ReportLx.Word, false, "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "PPT":
                        propertyGridExRep.Item.Add("a1", "报表格式", ReportLx.PPT, ReportLx.PPT, false, "报表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                }
            }
            if (report.WJM == null)
            {
                report.WJM = "ftp://" + Globals.ThisAddIn.FtpIP + "/" + report.BBMC + ".xlsx";
                propertyGridExRep.Item.Add("a2", "文件名称", report.WJM, report.WJM, false, "报表的基本信息", "模板文件名称", true);
            }
            else
            {
                propertyGridExRep.Item.Add("a2", "文件名称", report.WJM, report.WJM, false, "报表的基本信息", "模板文件名称", true);
            }
            propertyGridExRep.Item.Add("a3", "报表名称", report.BBMC, report.BBMC, false, "报表的基本信息", "生成后的报表文件名", true);
            // Until an icon is chosen, the item shows the prompt text 点击设置图标.
            if (report.SetTuBiao == null)
            {
                propertyGridExRep.Item.Add("a4", "设置图标", "点击设置图标", "点击设置图标", false, "报表的图标信息", "生成报表后的图标", true);
            }
            else
            {
                propertyGridExRep.Item.Add("a4", "设置图标", report.SetTuBiao, report.SetTuBiao, false, "报表的图标信息", "生成报表后的图标", true);
            }

            // The last item added is always a4 (设置图标), so SetRepIcon becomes its click callback.
            CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
            prop.OnClick += new UICustomEventEditor.OnClick(SetRepIcon);            


            propertyGridExRep.SelectedObject = propertyGridExRep.Item;
            propertyGridExRep.Refresh();
        }

        /// <summary>
        /// Lets the user pick an image for the report icon, stores its id on the active cell and
        /// places it on the active sheet at the selection's top-left. It returns the id. The result
        /// is empty when the dialog is cancelled, or when the extension is not jpg, ico, bmp, gif
        /// or png (compared case-insensitively).
        /// </summary>
        private object SetRepIcon(object sender,System.EventArgs e)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            string imgid = "";
            // The image folder sits under Excel's Application.Path and is created on first use.
            string imgfilepath = Globals.ThisAddIn.Application.Path + "\\报表图片资源";
            if (!System.IO.Directory.Exists(imgfilepath))
            {
                System.IO.Directory.CreateDirectory(imgfilepath);
            }
            ofd.RestoreDirectory = true;
            ofd.InitialDirectory = imgfilepath;
            ofd.Filter = "所有文件(*.*)|*.*";            
            if (ofd.ShowDialog() == DialogResult.OK)
            {
                string filepath = ofd.FileName;//绝对路径，包含文件名
                int lastindex = filepath.LastIndexOf('.');
                // The extension is everything after the last '.', e.g. logo.PNG gives PNG, which
                // is accepted after ToLower. A path with no '.' yields the whole path as the
                // extension and is rejected.
                string filefix = filepath.Substring(lastindex + 1, filepath.Length - lastindex - 1);//后缀名
                if (filefix.ToLower() == "jpg" || filefix.ToLower() == "ico" || filefix.ToLower() == "bmp" || filefix.ToLower() == "gif" || filefix.ToLower() == "png")
                {
                    int galastindex = filepath.LastIndexOf('\\');
                    string filename = filepath.Substring(galastindex + 1, filepath.Length - galastindex - 1);//不含路径的文件名
                    // A file already inside the image folder is reused, and only its id is taken
                    // from its name. The directory part must equal imgfilepath exactly as a
                    // string, so a file in a subfolder or with different casing goes to the copy
                    // branch.
                    if (filepath.Substring(0, galastindex) == imgfilepath)
                    {
                        // Takes the text between the first '[' and the first ']' of the name. For
                        // a copy made by the else branch, e.g. logo.png[K1.png].png with id K1,
                        // this yields K1.png. A name without ']' makes Substring throw
                        // ArgumentOutOfRangeException, which this method does not catch.
                        imgid = (filename.Substring(0, filename.IndexOf("]"))).Substring((filename.Substring(0, filename.IndexOf("]"))).IndexOf("[") + 1, filename.Substring(0, filename.IndexOf("]")).Length - (filename.Substring(0, filename.IndexOf("]"))).IndexOf("[") - 1);
                        string aa = imgid;
                        Globals.ThisAddIn.Application.ActiveCell.ID = aa;

                        // Requires the active sheet to be a worksheet; otherwise the cast throws.
                        Microsoft.Office.Tools.Excel.Worksheet vWorksheet = ((Microsoft.Office.Interop.Excel.Worksheet)((Microsoft.Office.Interop.Excel._Workbook)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveWorkbook).ActiveSheet).GetVstoObject();//转化为VSTO对象
                        System.Drawing.Image image = Image.FromFile(filepath);
                        // The picture is inserted unlinked and saved with the document, at the
                        // current Selection's Left and Top. Its pixel width and height are passed
                        // as the shape size in points.
                        vWorksheet.Shapes.AddPicture(filepath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue,
                                    Convert.ToSingle(Globals.ThisAddIn.Selection.Left),
                                    Convert.ToSingle(Globals.ThisAddIn.Selection.Top), image.Width, image.Height);//指定大小

                    }
                    else
                    {
                        // A new file gets an id from SetImageID and is copied in as
                        // name[id.ext].ext, e.g. logo.png with id K1 becomes logo.png[K1.png].png.
                        // File.Copy throws if that name already exists. The image is also kept as
                        // Base64 in ImgClsCollection with the style id Style-<id>.
                        imgid = GongNengHanshu.SetImageID();
                        File.Copy(filepath, imgfilepath + "\\" + filename + "[" + imgid + "." + filefix + "]" + "." + filefix);
                        ImageClass img = new ImageClass();
                        img.ImageID = imgid;
                        img.ImageName = filename;
                        System.Drawing.Image image = Image.FromFile(filepath);
                        img.ImageValue = GongNengHanshu.ImageToBase64String(image);
                        img.ImageStyleID = "Style-" + imgid;
                        GongNengHanshu.ImgClsCollection.Add(img);
                        string aa = imgid;
                        Globals.ThisAddIn.Application.ActiveCell.ID = aa;


                        Microsoft.Office.Tools.Excel.Worksheet vWorksheet = ((Microsoft.Office.Interop.Excel.Worksheet)((Microsoft.Office.Interop.Excel._Workbook)((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).ActiveWorkbook).ActiveSheet).GetVstoObject();//转化为VSTO对象
                        System.Drawing.Image image2 = Image.FromFile(filepath);
                        vWorksheet.Shapes.AddPicture(filepath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue,
                                    Convert.ToSingle(Globals.ThisAddIn.Selection.Left),
                                    Convert.ToSingle(Globals.ThisAddIn.Selection.Top), image2.Width, image2.Height);//指定大小
                    }
                    
                }
                else
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show("请选择图片文件");
                }
            }
            return imgid;
        }
        /// <summary>
        /// Fills propertyGridExRep in a fixed order: b3 分页标记, b1, b2, b4, b5, b6, b7, b8, b9. The
        /// change handler and QSWZ_OnClick rely on these indexes: 1 查询占用行数, 3 表单最大行数, 4 表单最大列数, 5
        /// 数据源用途, 6 起始位置. The argument is replaced by DtSource, and Rep must be set because its
        /// BBGS is read.
        /// </summary>
        public void EditDataSource(DataSource dataSource)
        {
            dataSource = DtSource;
            propertyGridExRep.ShowCustomProperties = true;
            propertyGridExRep.Item.Clear();
            // Display texts are paired with the codes stored in FYBJ, "0" to "4". The change
            // handler keeps its own copy of this list, so the two must change together.
            PagingMark[] pagingMarkDateSources ={ new PagingMark("不分页", "0"), new PagingMark("按行分页", "1"),
                                            new PagingMark("按列分页", "2"),  new PagingMark("先列后行", "3"),  new PagingMark("先行后列", "4")};
            string selectedTextPaging = "";
            for (int i = 0; i < pagingMarkDateSources.Length; i++)
            {
                // FYBJ is compared through its string form; if no code matches, the item shows no
                // text.
                if (Convert.ToString(dataSource.FYBJ) == pagingMarkDateSources[i].Value)
                {
                    selectedTextPaging = pagingMarkDateSources[i].Text;
                }
            }
            propertyGridExRep.Item.Add("b3", "分页标记", dataSource.FYBJ, selectedTextPaging, false, "数据源的基本信息", "分页标记", true);
            
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = pagingMarkDateSources;
            // Without paging (FYBJ "0"), the row-count, max-row and max-column items are added
            // read-only; later 分页标记 edits toggle the same three items.
            if (Convert.ToString(dataSource.FYBJ) == "0")
            {
                propertyGridExRep.Item.Add("b1", "查询占用行数", dataSource.CXZYHS, dataSource.CXZYHS, true, "数据源的基本信息", "查询占用行数,在分页报表中指定每页显示的记录数", true);
            }
            else
            {
                propertyGridExRep.Item.Add("b1", "查询占用行数", dataSource.CXZYHS, dataSource.CXZYHS, false, "数据源的基本信息", "查询占用行数,在分页报表中指定每页显示的记录数", true);
            }

            // Text 是 is paired with false and 否 with true; BHBX stores the boolean.
            SideLine[] sideLine ={new SideLine("是",false),new SideLine("否", true)};
            #region 设置下拉框选择项
            string selectedText2 = "";            
            for (int i = 0; i < sideLine.Length; i++)
            {
                if (dataSource.BHBX == sideLine[i].Value)
                {
                    selectedText2 = sideLine[i].Text;
                }
            }
            // 不画边线 is editable only for Excel reports; BBGS is compared only with "Excel" and
            // "excel".
            if (Rep.BBGS == "Excel" || Rep.BBGS == "excel")
            {
                propertyGridExRep.Item.Add("b2", "不画边线", dataSource.BHBX, selectedText2, false, "数据源的基本信息", "表示是否画边线(仅用于EXCEL)", true);
            }
            else
            {
                propertyGridExRep.Item.Add("b2", "不画边线", dataSource.BHBX, selectedText2, true, "数据源的基本信息", "表示是否画边线(仅用于EXCEL)", true);
            }
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = sideLine;
            #endregion

            if (Convert.ToString(dataSource.FYBJ) == "0")
            {
                propertyGridExRep.Item.Add("b4", "表单最大行数", dataSource.BDZDHS, dataSource.BDZDHS, true, "数据源的基本信息", "报表的最大行数,在分页报表中据此复制模板", true);

                CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                // Both branches attach the same callback; only the read-only flag differs.
                prop.OnClick += new UICustomEventEditor.OnClick(this.BDZDHS_OnClick);
            }
            else
            {
                propertyGridExRep.Item.Add("b4", "表单最大行数", dataSource.BDZDHS, dataSource.BDZDHS, false, "数据源的基本信息", "报表的最大行数,在分页报表中据此复制模板", true);

                CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                prop.OnClick += new UICustomEventEditor.OnClick(this.BDZDHS_OnClick);
            }

            if (Convert.ToString(dataSource.FYBJ) == "0")
            {
                propertyGridExRep.Item.Add("b5", "表单最大列数", dataSource.BDZDLS, dataSource.BDZDLS, true, "数据源的基本信息", "报表的最大列数,在分页报表中据此复制模板", true);

                CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                prop.OnClick += new UICustomEventEditor.OnClick(this.BDZDLS_OnClick);
            }
            else
            {
                propertyGridExRep.Item.Add("b5", "表单最大列数", dataSource.BDZDLS, dataSource.BDZDLS, false, "数据源的基本信息", "报表的最大列数,在分页报表中据此复制模板", true);

                CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                prop.OnClick += new UICustomEventEditor.OnClick(this.BDZDLS_OnClick);
            }

            // Codes H, C and D are stored as a char in SJY_YT; only D makes 起始位置 editable.
            DataSourceUse[] dataSourceList = { new DataSourceUse("行不固定","H"),
                                   new DataSourceUse("列不固定","C"),
                                    new DataSourceUse("行和列不固定","D")};
            string selectedText9 = "";
            for (int i = 0; i < dataSourceList.Length; i++)
            {
                if (Convert.ToString(dataSource.SJY_YT) == dataSourceList[i].Value)
                {
                    selectedText9 = dataSourceList[i].Text;
                }
            }
            propertyGridExRep.Item.Add("b6", "数据源用途", dataSource.SJY_YT, selectedText9, false, "数据源的基本信息", "数据源用途", true);
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = dataSourceList;


            // A null start position defaults to A1 on the data source itself. In every branch,
            // 起始位置 is editable only when SJY_YT is D, and it carries the QSWZ_OnClick callback.
            if (dataSource.QSWZ == null)
            {
                dataSource.QSWZ = "A1";
                if (Convert.ToString(DtSource.SJY_YT) == "D")
                {
                    propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, false, "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);
                    CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                    prop.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);
                }
                else
                {
                    propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, true, "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);
                    CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                    prop.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);
                }
            }
            else
            {
                if (Convert.ToString(DtSource.SJY_YT) == "D")
                {
                    propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, false, "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);

                    CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                    prop.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);

                }
                else
                {
                    propertyGridExRep.Item.Add("b7", "起始位置", dataSource.QSWZ, dataSource.QSWZ, true, "数据源的基本信息", "填写数据源在Excel里开始填写的,单元格位置.如:A1", true);
                    CustomProperty prop = propertyGridExRep.Item[propertyGridExRep.Item.Count - 1];
                    prop.OnClick += new UICustomEventEditor.OnClick(this.QSWZ_OnClick);
                }
            }

            // Codes 0 and 1 are stored in KCFX as a char.
            ExpansionDir[] expansionDirs2 = { new ExpansionDir("横向", "0"), new ExpansionDir("纵向", "1") };
            string selectedText10 = "";
            for (int i = 0; i < expansionDirs2.Length; i++)
            {
                if (Convert.ToString(dataSource.KCFX) == expansionDirs2[i].Value)
                {
                    selectedText10 = expansionDirs2[i].Text;
                }
            }
            propertyGridExRep.Item.Add("b8", "扩充方向", dataSource.KCFX, selectedText10, false, "数据源的基本信息", "动态数据源填写的方向", true);

            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
            propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = expansionDirs2;
            propertyGridExRep.Item.Add("b9", "加载顺序", dataSource.XH, dataSource.XH, false, "数据源的基本信息", "数据源输出顺序.", true);

            
            propertyGridExRep.Refresh();
        }
        /// <summary>
        /// Fills the grid for one field of a data source: c1, then c2 位置 only when mouse is 0, then
        /// c5 to c9, and c10 when MC is not "". With mouse 0, the 位置 change case relies on Item[3]
        /// being 跨越列数 and Item[4] being 跨越行数; any other mouse value shifts the items after c1 down
        /// by one. The data source and attribute arguments are replaced by DtSource and
        /// DsAttribute.
        /// </summary>
        public void EditDataSourceAttritute(DataSource dataSource, DataSourceAttribute dataSourceAttribute, int DataSourcesNum, int DsAttributeNum,int mouse)
        {
            ClickAttribute = true;
            dataSource = DtSource;
            dataSourceAttribute = DsAttribute;
            propertyGridExRep.ShowCustomProperties = true;
            propertyGridExRep.Item.Clear();

            DataType[] dataTypeLists = { new DataType("FilePath"), new DataType("BLOBImage"), new DataType("BLOBDOC"), new DataType("BLOBEXCEL") };
            string selectedText = "";
            // A null type defaults to FilePath on the attribute. Otherwise the stored text is
            // matched against the four choices, and an unknown type shows no display text.
            if (dataSourceAttribute.SJLX == null)
            {
                dataSourceAttribute.SJLX = "FilePath";
                propertyGridExRep.Item.Add("c1", "数据类型", dataSourceAttribute.SJLX, "FilePath", false, "数据源属性的基本信息", "字段的数据类型", true);

                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = dataTypeLists;
            }
            else
            {
                for (int i = 0; i < dataTypeLists.Length; i++)
                {
                    if (dataSourceAttribute.SJLX == dataTypeLists[i].Text)
                    {
                        selectedText = dataTypeLists[i].Text;
                        break;
                    }
                }
                propertyGridExRep.Item.Add("c1", "数据类型", dataSourceAttribute.SJLX, selectedText, false, "数据源属性的基本信息", "字段的数据类型", true);

                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = dataTypeLists;
            }

            #region 界面显示位置问题
            if (mouse == 0)
            {
                // With no stored cell (WeiZhi null or column 0), 位置 is shown empty and read-only
                // and WeiZhi is replaced with a fresh object. Otherwise the position is shown as
                // the converted column plus the row, and MC is written into that cell of A_Sheet,
                // which is then selected.
                if (dataSourceAttribute.WeiZhi == null || dataSourceAttribute.WeiZhi.lie == 0)
                {
                    DataSourceAttribute.CalssWeiZhi weiZhi = new DataSourceAttribute.CalssWeiZhi();
                    dataSourceAttribute.WeiZhi = weiZhi;
                    propertyGridExRep.Item.Add("c2", "位置", "", "", true, "数据源属性的基本信息", "模板中所选单元格的位置", true);

                }
                else
                {
                    if (dataSourceAttribute.WeiZhi.lie != 0)
                    {
                        propertyGridExRep.Item.Add("c2", "位置", GongNengHanshu.ExcelColumnConvert(dataSourceAttribute.WeiZhi.lie) + dataSourceAttribute.WeiZhi.hang, GongNengHanshu.ExcelColumnConvert(dataSourceAttribute.WeiZhi.lie) + dataSourceAttribute.WeiZhi.hang, true, "数据源属性的基本信息", "模板中所选单元格的位置", true);

                        A_Sheet.Cells[dataSourceAttribute.WeiZhi.hang, dataSourceAttribute.WeiZhi.lie].Value2 = dataSourceAttribute.MC;
                        A_Sheet.Cells[dataSourceAttribute.WeiZhi.hang, dataSourceAttribute.WeiZhi.lie].Select();
                    }
                    else
                    {
                        propertyGridExRep.Item.Add("c2", "位置", "", "", true, "数据源属性的基本信息", "模板中所选单元格的位置", true);

                    }
                }
            }

            #endregion

            // The sheet name defaults to Sheet1 on the attribute when none is set.
            if (dataSourceAttribute.BDMC == null)
            {
                dataSourceAttribute.BDMC = "Sheet1";
                propertyGridExRep.Item.Add("c5", "表单名称", dataSourceAttribute.BDMC, "Sheet1", false, "数据源属性的基本信息", "对应的表单名称(EXCEL)不填写默认第一个Sheet页", true);
            }
            else
            {
                propertyGridExRep.Item.Add("c5", "表单名称", dataSourceAttribute.BDMC, dataSourceAttribute.BDMC, false, "数据源属性的基本信息", "对应的表单名称(EXCEL)不填写默认第一个Sheet页", true);
            }

            // A span of 0 is treated as unset and becomes 1. Both span items are read-only and are
            // filled by the 位置 case from the merge area.
            if (dataSourceAttribute.KYLS == 0)
            {
                dataSourceAttribute.KYLS = 1;
                propertyGridExRep.Item.Add("c6", "跨越列数", dataSourceAttribute.KYLS, dataSourceAttribute.KYLS, true, "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }
            else
            {
                propertyGridExRep.Item.Add("c6", "跨越列数", dataSourceAttribute.KYLS, dataSourceAttribute.KYLS, true, "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }

            if (dataSourceAttribute.KYHS == 0)
            {
                dataSourceAttribute.KYHS = 1;
                propertyGridExRep.Item.Add("c7", "跨越行数", dataSourceAttribute.KYHS, dataSourceAttribute.KYHS, true, "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }
            else
            {
                propertyGridExRep.Item.Add("c7", "跨越行数", dataSourceAttribute.KYHS, dataSourceAttribute.KYHS, true, "数据源属性的基本信息", "如果EXCEL里的一个单元格是经过合并的,这里需要描述出这一单元格是合并了几行几列", true);
            }

            CombinedBasis[] combinedBasis ={ new CombinedBasis("ALL","1"),
                                   new CombinedBasis("用户自定义","2"), new CombinedBasis("数据源","3")};
            string selectedText3 = "";
            // The merge basis stores display text, not a code. A value that is none of ALL, 用户自定义
            // or 数据源, such as text typed in CustomizeForm or an ID picked in DateSourceSelector,
            // is appended as a fourth choice with code "4". That way it can still be shown as
            // selected.
            if (dataSourceAttribute.ZDHBXLSJYJ == null)
            {
                dataSourceAttribute.ZDHBXLSJYJ = "ALL";
                propertyGridExRep.Item.Add("c8", "自动合并相邻数据依据", dataSourceAttribute.ZDHBXLSJYJ, dataSourceAttribute.ZDHBXLSJYJ, false, "数据源属性的基本信息", "自动合并相邻数据依据", true);
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = combinedBasis;
            }
            else
            {
                if (dataSourceAttribute.ZDHBXLSJYJ != "ALL" && dataSourceAttribute.ZDHBXLSJYJ != "用户自定义" && dataSourceAttribute.ZDHBXLSJYJ != "数据源")
                {
                    Array.Resize<CombinedBasis>(ref combinedBasis, 4);
                    CombinedBasis list1 = new CombinedBasis(dataSourceAttribute.ZDHBXLSJYJ.ToString(), "4");
                    combinedBasis[3] = list1;
                }
                for (int i = 0; i < combinedBasis.Length; i++)
                {

                    if (dataSourceAttribute.ZDHBXLSJYJ == combinedBasis[i].Text)
                    {
                        selectedText3 = combinedBasis[i].Text;
                    }

                }

                propertyGridExRep.Item.Add("c8", "自动合并相邻数据依据", dataSourceAttribute.ZDHBXLSJYJ, selectedText3, false, "数据源属性的基本信息", "自动合并相邻数据依据", true);
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = combinedBasis;
            }

            MergeDirection[] mergeDirections = { new MergeDirection("纵向合并",'V'),
                                   new MergeDirection("横向合并",'H')};
            string selectedText4 = "";
            // ZDHBFX is a char where '\0' means unset; it then defaults to 'V' (纵向合并).
            if (dataSourceAttribute.ZDHBFX == 0)
            {
                dataSourceAttribute.ZDHBFX = 'V';
                propertyGridExRep.Item.Add("c9", "自动合并方向", dataSourceAttribute.ZDHBFX, "纵向合并", false, "数据源属性的基本信息", "自动合并方向", true);

                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = mergeDirections;
            }
            else
            {
                for (int i = 0; i < mergeDirections.Length; i++)
                {
                    if (dataSourceAttribute.ZDHBFX == mergeDirections[i].Value)
                    {
                        selectedText4 = mergeDirections[i].Text;
                    }
                }
                propertyGridExRep.Item.Add("c9", "自动合并方向", dataSourceAttribute.ZDHBFX, selectedText4, false, "数据源属性的基本信息", "自动合并方向", true);
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].ValueMember = "Value";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].DisplayMember = "Text";
                propertyGridExRep.Item[propertyGridExRep.Item.Count - 1].Datasource = mergeDirections;
            }


            // MC is compared only with "", so a null MC still adds the item.
            if (dataSourceAttribute.MC != "")
            {
                propertyGridExRep.Item.Add("c10", "字段名称", dataSourceAttribute.MC, dataSourceAttribute.MC, true, "数据源属性的基本信息", "选中字段的名称", true);
            }

            propertyGridExRep.Refresh();
            // Runs after the grid refresh. When a start row and column are recorded, that cell of
            // the active sheet is selected, given MC as its value and filled Beige.
            if (dataSourceAttribute.KSHH != 0 && dataSourceAttribute.DYLH != 0)
            {
                Globals.ThisAddIn.Application.Cells[dataSourceAttribute.KSHH, dataSourceAttribute.DYLH].Select();
                Globals.ThisAddIn.Application.Cells[dataSourceAttribute.KSHH, dataSourceAttribute.DYLH].Value2 = dataSourceAttribute.MC;
                Globals.ThisAddIn.Application.Cells[dataSourceAttribute.KSHH, dataSourceAttribute.DYLH].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Beige);
            }
        }

        /// <summary>
        /// Worksheet选择改变时处理
        /// </summary>
        /// <param name="Target"></param>
        private void ActiveWorkbook_SheetSelectionChange(object Sh, Microsoft.Office.Interop.Excel.Range Target)
        {
            // Copies the name of A_Sheet, not of the sheet passed in Sh, into each 表单名称 item,
            // locks it and mirrors the name into DsAttribute.BDMC. DsAttribute must therefore be
            // set while that item is shown.
            for (int i = 0; i < propertyGridExRep.Item.Count; i++)
            {
                if (propertyGridExRep.Item[i].DisplayName == "表单名称")
                {
                    propertyGridExRep.Item[i].Value = A_Sheet.Name;
                    propertyGridExRep.Item[i].IsReadOnly = true;
                    DsAttribute.BDMC = propertyGridExRep.Item[i].Value.ToString();
                }
            }
        }
        /// <summary>
        /// 用于响应报表基本数据属性和数据属性集合的改变事件,
        /// 用于响应单元格表和单元格表合并事件
        /// 主要实时反映数据表和数据表合并后的情况，以便执行相应操作
        /// </summary>
        /// <param name="s"></param>
        /// <param name="e"></param>
        private void propertyGridExRep_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            // Items are identified by their display label. For dropdowns the grid value is the
            // display text, which the arrays below translate back to stored codes. These arrays
            // duplicate the ones in the Edit methods and must match them.
            string name = e.ChangedItem.Label;
            string values = e.ChangedItem.Value.ToString();
            string textValue = ""; //寄存字段名称，用于写入所选单元格

            PagingMark[] pagingMarkList ={new PagingMark("不分页", "0"),new PagingMark("按行分页","1"),
                                          new PagingMark("按列分页", "2"),
                                          new PagingMark("先列后行", "3"), new PagingMark("先行后列", "4") };
            SideLine[] sideLine ={new SideLine("是",false),new SideLine("否", true)};
            ExpansionDir[] expansionDir ={ new ExpansionDir("横向", "0"), new ExpansionDir("纵向", "1") };
            DataSourceUse[] dataSourceUse ={ new DataSourceUse("行不固定","H"),
                                   new DataSourceUse("列不固定","C"),
                                    new DataSourceUse("行和列不固定","D")};
            CombinedBasis[] combinedBasis ={ new CombinedBasis("ALL","1"),
                                   new CombinedBasis("用户自定义","2"), new CombinedBasis("数据源","3")};
            MergeDirection[] mergeDirections ={ new MergeDirection("纵向合并",'V'),
                                   new MergeDirection("横向合并",'H')};
            try
            {

                switch (name)
                {
                    case "设置图标":
                        Rep.SetTuBiao = values;
                        break;
                    //******************************报表对象属性********************************************
                    case "报表格式":
                        Rep.BBGS = values;
                        break;
                    case "报表名称":
                        // Renames the selected report node in the data tree, then rebuilds 文件名称
                        // (Item[1]) by keeping Rep.WJM up to its last '/' and appending the new
                        // name: <prefix>/old.xlsx renamed to new becomes <prefix>/new.xlsx. A WJM
                        // without '/' makes Substring throw, and the catch below reports it.
                        Globals.ThisAddIn.vDataUserControl.treeViewRep.SelectedNode.Text = values;
                        Rep.BBMC = values;
                        propertyGridExRep.Item[1].Value = (Rep.WJM.Substring(0, Rep.WJM.LastIndexOf('/'))) + "/" + Rep.BBMC + ".xlsx";
                        Rep.WJM = propertyGridExRep.Item[1].Value.ToString();
                        // The local save path follows the new name under Excel's Application.Path.
                        // It is also given as TemplateFile to the editor held by vDataUserControl.
                        Globals.ThisAddIn.savePath = Globals.ThisAddIn.Application.Path + "/" + Rep.BBMC + ".xlsx";
                        Globals.ThisAddIn.vDataUserControl.vAttributeEditor.TemplateFile = Globals.ThisAddIn.savePath;
                        break;
                    //******************************数据源属性集合********************************************
                    case "分页标记":
                        // Maps the chosen text back to its code. It then re-applies the read-only
                        // rule to the three size items: locked when the code is '0', editable
                        // otherwise.
                        for (int i = 0; i < pagingMarkList.Length; i++)
                        {
                            // SelectedGridItem is the item being edited, so its value here is the
                            // chosen display text.
                            if ((propertyGridExRep.SelectedGridItem.Value.ToString()) == pagingMarkList[i].Text)
                            {
                                DtSource.FYBJ = Convert.ToChar(pagingMarkList[i].Value);
                                for (int j = 0; j < propertyGridExRep.Item.Count; j++)
                                {
                                    if (propertyGridExRep.Item[j].DisplayName == "表单最大行数")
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
                                    if (propertyGridExRep.Item[j].DisplayName == "表单最大列数")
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
                                    if (propertyGridExRep.Item[j].DisplayName == "查询占用行数")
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
                    case "表单最大行数":
                        // Index 3 is 表单最大行数 in EditDataSource's layout, and index 4 below is
                        // 表单最大列数. A value is stored only while paging is on.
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

                    case "查询占用行数":
                        if (Convert.ToString(DtSource.FYBJ) == "0")
                        {
                            // Index 1 is 查询占用行数 in that layout.
                            propertyGridExRep.Item[1].IsReadOnly = true;
                        }
                        else
                        {
                            propertyGridExRep.Item[1].IsReadOnly = false;
                            DtSource.CXZYHS = Convert.ToInt32(propertyGridExRep.SelectedGridItem.Value);
                        }
                        break;
                    case "不画边线":
                        for (int i = 0; i < sideLine.Length; i++)
                        {
                            if ((propertyGridExRep.SelectedGridItem.Value.ToString()) == sideLine[i].Text)
                            {
                                DtSource.BHBX = sideLine[i].Value;
                            }
                        }

                        break;
                    case "扩充方向":
                        for (int i = 0; i < expansionDir.Length; i++)
                        {
                            if ((propertyGridExRep.SelectedGridItem.Value.ToString()) == expansionDir[i].Text)
                            {

                                DtSource.KCFX = Convert.ToChar(expansionDir[i].Value);

                            }
                        }
                        break;
                    case "数据源用途":
                        for (int i = 0; i < dataSourceUse.Length; i++)
                        {
                            if ((propertyGridExRep.SelectedGridItem.Value.ToString()) == dataSourceUse[i].Text)
                            {
                                // Stores the code as a char, then unlocks 起始位置 only for D; the
                                // inner break stops at the first 起始位置 item.
                                DtSource.SJY_YT = Convert.ToChar(dataSourceUse[i].Value);
                                for (int j = 0; j < propertyGridExRep.Item.Count; j++)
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
                        // Index 6 is 起始位置; an edited start position is kept only while the use is
                        // D.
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
                        // Non-numeric text makes Convert.ToInt32 throw; the catch shows the
                        // message and XH keeps its old value.
                        DtSource.XH =Convert.ToInt32(propertyGridExRep.SelectedGridItem.Value);
                        break;

                    //******************************数据源属性******************************************** 
                    case "数据类型":
                        // The type is stored as the raw edited value, not looked up in a list.
                        DsAttribute.SJLX = e.ChangedItem.Value.ToString();
                        break;
                    case "自动合并相邻数据依据":
                        // Stores the matched text first. For 用户自定义, a modal CustomizeForm asks for
                        // custom text. For 数据源, a single-select DateSourceSelector supplies the
                        // first selected SJY_ID. On OK that value replaces the stored text and the
                        // dialog reference is cleared; a cancelled dialog is kept for reuse. The
                        // breaks inside only leave the for loop.
                        for (int i = 0; i < combinedBasis.Length; i++)
                        {
                            if ((propertyGridExRep.SelectedGridItem.Value.ToString()) == combinedBasis[i].Text)
                            {
                                DsAttribute.ZDHBXLSJYJ = combinedBasis[i].Text;
                                if (propertyGridExRep.SelectedGridItem.Value.ToString() == "用户自定义")
                                {
                                    if (cForm == null)
                                    {

                                        cForm = new CustomizeForm();
                                        DialogResult dr = cForm.ShowDialog();
                                        if (dr == DialogResult.OK)
                                        {
                                            propertyGridExRep.Text = cForm.TBox.Text;
                                            propertyGridExRep.Item[6].DefaultValue = cForm.TBox.Text;
                                            DsAttribute.ZDHBXLSJYJ = cForm.TBox.Text;
                                            cForm = null;

                                        }
                                        else
                                        {
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        DialogResult dr = cForm.ShowDialog();
                                        if (dr == DialogResult.OK)
                                        {
                                            propertyGridExRep.Text = cForm.TBox.Text;
                                            DsAttribute.ZDHBXLSJYJ = cForm.TBox.Text;
                                            cForm = null;
                                        }
                                        else
                                        {
                                            break;
                                        }
                                    }
                                    break;
                                }
                                else if (propertyGridExRep.SelectedGridItem.Value.ToString() == "数据源")
                                {
                                    if (dSelector == null)
                                    {
                                        dSelector = new DateSourceSelector();
                                        dSelector.DSDataGridView.MultiSelect = false;
                                        DialogResult dr = dSelector.ShowDialog();
                                        // When vSelectedDataSource holds nothing, indexing [0]
                                        // throws and the outer catch reports it.
                                        if (dr == DialogResult.OK && dSelector.vSelectedDataSource[0].SJY_ID != null)
                                        {
                                            propertyGridExRep.Text = dSelector.vSelectedDataSource[0].SJY_ID;
                                            DsAttribute.ZDHBXLSJYJ = dSelector.vSelectedDataSource[0].SJY_ID;
                                            dSelector = null;
                                        }
                                        else
                                        {
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        dSelector.DSDataGridView.MultiSelect = false;
                                        DialogResult dr = dSelector.ShowDialog();
                                        if (dr == DialogResult.OK && dSelector.vSelectedDataSource[0].SJY_ID != null)
                                        {
                                            propertyGridExRep.Text = dSelector.vSelectedDataSource[0].SJY_ID;
                                            DsAttribute.ZDHBXLSJYJ = dSelector.vSelectedDataSource[0].SJY_ID;
                                            dSelector = null;
                                        }
                                        else
                                        {
                                            break;
                                        }
                                    }
                                    break;
                                }

                            }

                        }

                        break;
                    case "自动合并方向":
                        // An empty basis locks Item[6], which is 自动合并方向 in the mouse-0 layout, and
                        // leaves ZDHBFX unchanged. Otherwise the chosen text is mapped to 'V' or
                        // 'H'.
                        if (DsAttribute.ZDHBXLSJYJ == "")//若为空，表示可能将要合并单元格跨行
                        {
                            //合并单元格跨行时，锁定自动合并方向。
                            for (int i = 0; i < propertyGridExRep.Item.Count; i++)
                            {
                                propertyGridExRep.Item[6].IsReadOnly = true;
                            }
                        }
                        else
                        {
                            for (int i = 0; i < mergeDirections.Length; i++)
                            {
                                if ((propertyGridExRep.SelectedGridItem.Value.ToString()) == mergeDirections[i].Text)
                                {
                                    DsAttribute.ZDHBFX = mergeDirections[i].Value;
                                    break;
                                }
                            }
                        }

                        break;

                    case "位置":
                        // The typed text matters only for emptiness. An empty value clears the
                        // previously used cell and resets position and spans to 0. Any other value
                        // records the active cell instead of parsing the text.
                        textValue = DsAttribute.MC;
                        if (values == "")
                        {
                            if (DsAttribute.KSHH != 0 && DsAttribute.DYLH != 0)
                            {
                                ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[DsAttribute.KSHH, DsAttribute.DYLH].Value2 = "";
                            }
                            DsAttribute.WeiZhi.hang = 0;//这里必须初始化，否则程序不会进行if判断
                            DsAttribute.WeiZhi.lie = 0;
                            DsAttribute.KYLS = 0;
                            DsAttribute.KYHS = 0;
                            DsAttribute.KSHH = 0;
                            DsAttribute.DYLH = 0;
                            Globals.ThisAddIn.Position = "";  
                        }
                        else
                        {
                            if (DsAttribute.KSHH != 0 && DsAttribute.DYLH != 0)
                            {
                                ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[DsAttribute.KSHH, DsAttribute.DYLH].Value2 = "";
                            }
                            // The old cell is cleared first. Then MC is written to the active
                            // cell, and its row and column are kept both in WeiZhi and in
                            // KSHH/DYLH.
                            int intclickhang = Globals.ThisAddIn.Application.ActiveCell.Row;
                            int intclicklie = Globals.ThisAddIn.Application.ActiveCell.Column;
                            A_Sheet.Cells[intclickhang, intclicklie].Value2 = textValue;
                            A_Sheet.Cells[intclickhang, intclicklie].Select();
                            #region 记录定位单元格
                            m_cellRange = A_Sheet.Cells[intclickhang, intclicklie];
                            DsAttribute.WeiZhi.hang = intclickhang;
                            DsAttribute.WeiZhi.lie = intclicklie;
                            DsAttribute.KSHH = intclickhang;
                            DsAttribute.DYLH = intclicklie;
                            // MergeCells reads True for a cell inside a merged area: a cell in a
                            // 2-row by 3-column merge stores KYHS 2 and KYLS 3 and shows them in
                            // items 4 and 3. For an unmerged cell both spans keep their previous
                            // values.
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
                            #endregion
                        }                            
                        break;
                    case "图表标题":
                        // With no active chart, the cast yields null and setting the title throws;
                        // the catch reports it.
                        chartpty.Title = values;
                        ((Microsoft.Office.Interop.Excel._Chart)((Microsoft.Office.Interop.Excel._Workbook)Globals.ThisAddIn.Application.ActiveWorkbook).ActiveChart).ChartTitle.Text = values;
                        break;
                }
                // Refresh runs only when no exception occurred; every failure in the switch ends
                // in a message box.
                propertyGridExRep.Refresh();
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// 点击保存报表时候事件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void SaveButton_Click(object sender, EventArgs e)
        {
            // Saving has two stages. First the report definition goes to the server as XML. Only
            // after the exact success reply is the workbook saved locally, closed, uploaded over
            // FTP and reopened. Any exception is shown in a message box.
            try
            {
                Globals.ThisAddIn.Application.StatusBar = "正在保存报表.....";
                DataCommunications.DataCommunication dataCommunication = DataCommunications.DataCommunication.GetInstance();
                // A null Rep ends the save with the status bar still showing the in-progress text.
                if (Rep == null)
                {
                    return;
                }
                // A file name equal to the bare report name, with no path or extension, is
                // rejected.
                if (Rep.WJM == rep.BBMC)
                {
                    MessageBox.Show("文件名的格式不正确,请重新输入!");
                    return;
                }
                // Import must be set; it turns Rep into the XML whose SJYInfos element is trimmed
                // below.
                string reportxml = Import.SavaReportInfo(Rep);
                XElement reportxelement = XElement.Parse(reportxml);

                // sjyid holds the distinct SJY_ID values and sjyids every SJYInfo element, so a
                // larger element count means some id repeats.
                IEnumerable<string> sjyid = (from el in reportxelement.Element("SJYInfos").Elements("SJYInfo").Attributes("SJY_ID") select el.Value).Distinct();
                IEnumerable<XElement> sjyids = from el in reportxelement.Element("SJYInfos").Elements("SJYInfo") select el;

                #region 删除数据源
                // For each distinct SJY_ID, the first SJYInfo is kept and later ones with the same
                // id are removed, e.g. ids A, B, A leave A, B. The elements are copied with ToList
                // before the inner loop, so Remove does not disturb the enumeration.
                if (sjyid.Count() > 0)
                {
                    if (sjyids.Count() > sjyid.Count())
                    {
                        ArrayList list = new ArrayList();
                        foreach (string st in sjyid)
                        {
                            list.Add(st);
                        }
                        for (int i = 0; i < list.Count; i++)
                        {
                            bool found = false;
                            foreach (XElement element in sjyids.ToList())
                            {

                                if (element.Attribute("SJY_ID").Value == list[i].ToString())
                                {
                                    if (found)
                                    {
                                        element.Remove();
                                    }
                                    else
                                    {
                                        found = true;
                                    }
                                }
                            }
                        }
                    }
                }
                #endregion
                vServerIP = Globals.ThisAddIn.IP;
                vServerID = Globals.ThisAddIn.Service;
                vPort = Globals.ThisAddIn.Port;
                // Server address, service and port are read from the add-in at save time, while
                // xtid was fixed at construction.
                string str = dataCommunication.SaveReport(vServerIP, vServerID, vPort, xtid, reportxelement.ToString());
                // Success is recognised only by this exact reply text. Anything else is shown as
                // the error and stops before any file is saved or uploaded.
                if (str == "success：保存报表成功")
                {
                    Globals.ThisAddIn.Application.StatusBar = "报表保存成功";
                    #region 因Messagebox无法知道关闭窗体的时机，故自定义了一个提示窗体
                    TipWindows save = new TipWindows();
                    save.ShowDialog();
                    #endregion
                    Globals.ThisAddIn.IsComplete = true;
                }
                else
                {
                    XtraMessageBox.Show(str, "错误信息", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    return;
                }
                int kk = Rep.WJM.LastIndexOf("/");
                // A WJM with no '/' skips the local save and the upload entirely.
                if (kk > -1)
                {
                    string strPassword = Globals.ThisAddIn.FtpPwd;
                    string strUserName = Globals.ThisAddIn.FtpUser;
                    string strTmpIP = Globals.ThisAddIn.FtpIP;

                    //保存模板文件
                    if (TemplateFile == null)
                    {
                        // strText is the part between the last '/' and the last '.', e.g.
                        // .../dir/Sales.xlsx gives Sales. If either character is missing, strText
                        // keeps its previous value.
                        int i = Rep.WJM.LastIndexOf("/");
                        int j = Rep.WJM.LastIndexOf(".");
                        if (i > -1 && j > -1)
                        {
                            strText = Rep.WJM.Substring(i + 1, j - i - 1);
                        }

                        //赋值URL地址
                        urlPath = Rep.WJM.Substring(0, i + 1);
                        // The template is saved as strText + ".xlsx" in Excel's Application.Path
                        // folder, e.g. Sales.xlsx.
                        string strPath = A_Excel.Path;
                        //将模板文件保存到客户端
                        SavePath = strPath + "\\" + strText + ".xlsx";
                        if (!SaveExcel(SavePath))
                        {
                            return;
                        }
                        // Every open workbook is closed before the upload. The saved file is
                        // reopened afterwards and A_Book and A_Sheet are reassigned, because the
                        // objects they held belonged to the closed workbooks.
                        closeApplication();

                        //上传模板文件

                        string tempIP = "ftp://" + strTmpIP + "/";
                        // Uploads to the FTP root built from FtpIP, whatever folder part WJM has.
                        FTPOperator.UpLoad(SavePath, strUserName, strPassword, tempIP);

                        // The fifteen Missing arguments leave every optional Open parameter at
                        // Excel's default.
                        A_Book = Globals.ThisAddIn.Application.Workbooks.Open(SavePath, miss, miss, miss, miss,
                                                                            miss, miss, miss, miss, miss,
                                                                            miss, miss, miss, miss, miss);//打开刚保存的Excel文件，可编辑
                        A_Sheet = (Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
                    }
                    else
                    {
                        int i = Rep.WJM.LastIndexOf("/");
                        int j = Rep.WJM.LastIndexOf(".");
                        if (i > -1 && j > -1)
                        {
                            strText = Rep.WJM.Substring(i + 1, j - i - 1);
                        }//FTP服务器中报表文件名和Excel文件打开时候的名称


                        // With TemplateFile set, that path goes through the same steps in the same
                        // order: save, close, upload, reopen.
                        if (!SaveExcel(TemplateFile))//保存到本地，服务器文件路径由客户端提供
                        {
                            return;
                        }

                        string mbPath = "ftp://" + strTmpIP + "/";

                        closeApplication();

                        FTPOperator.UpLoad(TemplateFile, strUserName, strPassword, mbPath);

                        A_Book = Globals.ThisAddIn.Application.Workbooks.Open(templateFile, miss, miss, miss, miss,
                                                                            miss, miss, miss, miss, miss,
                                                                            miss, miss, miss, miss, miss);//打开刚保存的Excel文件，可编辑
                        // A null result from Open becomes an exception, which the catch reports.
                        if (A_Book == null)
                        {
                            throw (new Exception("打开模版文件出错"));
                        }
                        A_Sheet = (Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
                    }
                }
            }
            catch (Exception ex)
            {//捕获try里的所有异常，用错误对话框输出异常名。
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Saves the workbook of A_Sheet to SavePath with Excel's alerts off, so an existing file
        /// is replaced without a prompt; DisplayAlerts stays off afterwards. If SaveAs throws, the
        /// message is shown and false is returned.
        /// </summary>
        public bool SaveExcel(string SavePath)
        {
            bool saveWell = false;
            try
            {
                A_Excel.DisplayAlerts = false;
                A_Sheet.SaveAs(SavePath, miss, miss, miss, miss, miss, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange, miss, miss, miss);
                saveWell = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return saveWell;
        }

        /// <summary>
        /// 关闭Excel应用程序
        /// </summary>
        public void closeApplication()
        {
            // Closes every open workbook of A_Excel. A failure is rethrown to the caller, where
            // SaveButton_Click's catch shows it.
            try
            {
                if (A_Excel != null)
                {
                    A_Excel.Workbooks.Close();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        private void toolStripSave_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {

        }
        #endregion

        #region 图表属性集合相关操作

        /// <summary>
        /// Fills propertyGridExRep with three chart items. a1 字段名称 is shown through ReportLx from
        /// chartPrpt.Field, defaulting to Excel. a2 图表标题 and a3 图表样式 default null Title and Type to
        /// empty text. A Field other than Excel, Word or PPT adds no a1 item.
        /// </summary>
        public void SetChart(ChartAttribute chartPrpt)
        {

            propertyGridExRep.ShowCustomProperties = true;
            propertyGridExRep.Item.Clear();

            if (chartPrpt.Field == null)
            {
                chartPrpt.Field = "Excel";
                propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.Excel, ReportLx.Excel, false, "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
            }
            else
            {
                switch (chartPrpt.Field)
                {
                    case "Excel":
                        propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.Excel, ReportLx.Excel, false, "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "Word":
                        propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.Word, ReportLx.Word, false, "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                    case "PPT":
                        propertyGridExRep.Item.Add("a1", "字段名称", ReportLx.PPT, ReportLx.PPT, false, "图表的基本信息", "报表格式EXCEL，WORD，PPT", true);
                        break;
                }
            }
            if (chartPrpt.Title == null)
            {
                chartPrpt.Title = "";
                propertyGridExRep.Item.Add("a2", "图表标题", chartPrpt.Title, chartPrpt.Title, false, "图表的基本信息", "模板文件名称", true);
            }
            else
            {
                propertyGridExRep.Item.Add("a2", "图表标题", chartPrpt.Title, chartPrpt.Title, false, "图表的基本信息", "模板文件名称", true);
            }
            if (chartPrpt.Type == null)
            {
                chartPrpt.Type = "";
                propertyGridExRep.Item.Add("a3", "图表样式", chartPrpt.Type, chartPrpt.Type, false, "图表的基本信息", "生成后的报表文件名", true);
            }
            else
            {
                propertyGridExRep.Item.Add("a3", "图表样式", chartPrpt.Type, chartPrpt.Type, false, "图表的基本信息", "生成后的报表文件名", true);
            }
            propertyGridExRep.SelectedObject = propertyGridExRep.Item;
            propertyGridExRep.Refresh();
        }
        #endregion

        #region 单元格拓展属性集合相关操作
        /// <summary>
        /// Fills propertyGECell for one cell: ID, row and column (read-only), then 数据源字段, 编辑类型,
        /// 计算公式 and 数据源, in that order, and keeps SX_cells in SX_Cells for the change handler. 编辑类型
        /// is added only for a null Type or a Type of 0 to 4. When it is present, 数据源 is Item[6],
        /// which the GridArea case unlocks. A non-numeric Type makes Convert.ToInt32 throw here.
        /// </summary>
        public void CellExpandAttribute(ExcelAddIn1.单元格属性类.CellsAttribute SX_cells, int hang, int lie)
        {
            SX_Cells = SX_cells;
            propertyGECell.ShowCustomProperties = true;
            propertyGECell.Item.Clear();
            propertyGECell.Item.Add("a1", "ID", SX_cells.ID, SX_cells.ID, true, "单元格扩展属性", "单元格扩展属性唯一标识", true);
            propertyGECell.Item.Add("a2", "当前行", hang, hang, true, "单元格扩展属性", "单元格当前所在行", true);
            propertyGECell.Item.Add("a3", "当前列", lie, lie, true, "单元格扩展属性", "单元格当前所在列", true);
            if (SX_cells.DataSourceField == null)
            {
                SX_cells.DataSourceField = "";
                propertyGECell.Item.Add("a4", "数据源字段", SX_cells.DataSourceField, SX_cells.DataSourceField, true, "单元格扩展属性", "对应的数据源字段", true);
            }
            else
            {
                propertyGECell.Item.Add("a4", "数据源字段", SX_cells.DataSourceField, SX_cells.DataSourceField, true, "单元格扩展属性", "对应的数据源字段", true);
            }
            if (SX_cells.Type == null)
            {
                // A null type is shown as None with the raw value 3.
                propertyGECell.Item.Add("a5", "编辑类型", 3, edittype.None, false, "单元格扩展属性", "对应的数据源字段", true);
            }
            else
            {
                if (Convert.ToInt32(SX_cells.Type) == 0)
                {
                    propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.文本, false, "单元格扩展属性", "对应的数据源字段", true);
                }
                if (Convert.ToInt32(SX_cells.Type) == 1)
                {
                    propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.数据源, false, "单元格扩展属性", "对应的数据源字段", true);
                }
                if (Convert.ToInt32(SX_cells.Type) == 2)
                {
                    propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.组件, false, "单元格扩展属性", "对应的数据源字段", true);
                }
                if (Convert.ToInt32(SX_cells.Type) == 3)
                {
                    propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.None, false, "单元格扩展属性", "对应的数据源字段", true);
                }
                if (Convert.ToInt32(SX_cells.Type) == 4)
                {
                    propertyGECell.Item.Add("a5", "编辑类型", SX_cells.Type, edittype.GridArea, false, "单元格扩展属性", "对应的数据源字段", true);
                }
            }
            if (SX_cells.Formula == null)
            {
                propertyGECell.Item.Add("a6", "计算公式", "", "", false, "单元格扩展属性", "计算公式", true);
            }
            else
            {
                propertyGECell.Item.Add("a6", "计算公式", SX_cells.Formula, SX_cells.TypeValueToText(SX_cells.Type),  false, "单元格扩展属性", "计算公式", true);
            }
            
            // The last item added is 计算公式, so SetFormula becomes its click callback.
            CustomProperty prop = propertyGECell.Item[propertyGECell.Item.Count - 1];
            prop.OnClick += new UICustomEventEditor.OnClick(this.SetFormula);
           
            // Data sources are offered by Name and stored by ID. A stored Sjyid with no matching
            // entry shows no text. Without a Sjyid the item is read-only until the GridArea case
            // unlocks it.
            DataSoueceID dataSoueceID = new DataSoueceID();
            DataSoueceID[] vDataSoueceID = dataSoueceID.SetDataSoueceID();
            if (SX_cells.Sjyid == null)
            {
                propertyGECell.Item.Add("a7", "数据源", "", "", true, "单元格扩展属性", "表单显示区域的数据源", true);
                propertyGECell.Item[propertyGECell.Item.Count - 1].ValueMember = "ID";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
                propertyGECell.Item[propertyGECell.Item.Count - 1].DisplayMember = "Name";
                propertyGECell.Item[propertyGECell.Item.Count - 1].Datasource = vDataSoueceID;

            }
            else
            {
                string values = "";
                for (int i = 0; i < vDataSoueceID.Length; i++)
                {
                    if (SX_cells.Sjyid == vDataSoueceID[i].ID)
                    {
                        values = vDataSoueceID[i].Name;
                    }
                }
                propertyGECell.Item.Add("a7", "数据源", SX_cells.Sjyid, values, false, "单元格扩展属性", "表单显示区域的数据源", true);
                propertyGECell.Item[propertyGECell.Item.Count - 1].ValueMember = "ID";//设置当前属性的值的列(只针对通拉类型的有效，如枚举，可以通过这类进行设置哪些值不可用)
                propertyGECell.Item[propertyGECell.Item.Count - 1].DisplayMember = "Name";
                propertyGECell.Item[propertyGECell.Item.Count - 1].Datasource = vDataSoueceID;
            }

            propertyGECell.SelectedObject = propertyGECell.Item;
            propertyGECell.Refresh();

        }

        /// <summary>
        /// 返回当前单元格的公式
        /// </summary>
        private object SetFormula(System.Object sender, System.EventArgs e)
        {
            // Range.Formula gives the constant itself when the active cell holds no formula.
            return Globals.ThisAddIn.Application.ActiveCell.Formula.ToString();
        }

        /// <summary>
        /// Applies propertyGECell edits to the add-in's vCellsAttributeCollection, whose entries
        /// are found by an ID of the form "row,column", e.g. "5,3". Errors, such as a Find that
        /// returns null for SX_Cells.ID, end in a message box.
        /// </summary>
        private void propertyGECell_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            string name = e.ChangedItem.Label;
            string values = e.ChangedItem.Value.ToString();
            try
            {
                switch (name)
                {
                    case "编辑类型":
                        // For 文本 or None the whole selection is updated. SetBiaoTouXml gives, for
                        // each selected row i, a list of column numbers. Each existing
                        // "row,column" entry gets the new type unless it is a GridArea ("4"). A
                        // missing entry is created with Type "0", even when None was chosen.
                        if (values == "文本" || values == "None")
                        {
                            int rowindex = Globals.ThisAddIn.Selection.Row;//拖动的第一行的行号
                            int colindex = Globals.ThisAddIn.Selection.Column;//拖动的第一行的列号
                            int hangcount = Globals.ThisAddIn.Selection.Rows.Count;//拖动的行数
                            int liecount = Globals.ThisAddIn.Selection.Columns.Count;//拖动的列数
                            ArrayList[] arrlist = new ArrayList[hangcount];
                            SearchCell searchcell = new SearchCell();
                            arrlist = searchcell.SetBiaoTouXml(hangcount, liecount, rowindex, colindex, true);
                            for (int i = 0; i < arrlist.Count(); i++)//i代表行循环
                            {
                                for (int j = 0; j < arrlist[i].Count; j++)//j代表列循环
                                {
                                    string hl1 = (rowindex + i).ToString() + "," + arrlist[i][j].ToString();
                                    CellsAttribute cell = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection,hl1);

                                    if (cell != null)
                                    {
                                        if (cell.Type != "4")
                                        {
                                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, hl1).Type = SX_Cells.TypeTextToValue(values);
                                        }
                                    }
                                    else
                                    {
                                        // A new entry's ID uses the same "row,column" form Find
                                        // looks up, e.g. row 5, column 3 gives "5,3".
                                        CellsAttribute cellsAttribute = new CellsAttribute();
                                        cellsAttribute.CurrentHang = rowindex + i;
                                        cellsAttribute.CurrentLie = Convert.ToInt32(arrlist[i][j]);
                                        cellsAttribute.ID = cellsAttribute.CurrentHang + "," + cellsAttribute.CurrentLie;
                                        cellsAttribute.Type = "0";
                                        Globals.ThisAddIn.vCellsAttributeCollection.Add(cellsAttribute);
                                    }
                                }

                            }
                        }
                        // Checks the stored type of SX_Cells rather than the chosen text; Item[3]
                        // of propertyGridExRep is unlocked when that type is "1".
                        if (SX_Cells.Type == "1")
                        {
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).Type = SX_Cells.TypeTextToValue(values);
                            propertyGridExRep.Item[3].IsReadOnly = false;
                        }
                        // GridArea marks the whole selection. The anchor cell gets the type and
                        // the selection's row and column counts, and 数据源 (Item[6]) becomes
                        // editable. SetGridAreas records every covered cell, and a dash-dot
                        // hairline border in colour 234,13,13 is drawn around the selection.
                        if (values == "GridArea")
                        {
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).Type = SX_Cells.TypeTextToValue(values);
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).AreaRows = Globals.ThisAddIn.Selection.Rows.Count;
                            Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).AreaColunms = Globals.ThisAddIn.Selection.Columns.Count;
                            propertyGECell.Item[6].IsReadOnly = false;
                            SetGridAreas(Globals.ThisAddIn.Selection.Row, Globals.ThisAddIn.Selection.Column, Globals.ThisAddIn.Selection.Rows.Count, Globals.ThisAddIn.Selection.Columns.Count);
                            Globals.ThisAddIn.Selection.BorderAround(Microsoft.Office.Interop.Excel.XlLineStyle.xlSlantDashDot
                                , Microsoft.Office.Interop.Excel.XlBorderWeight.xlHairline, Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexAutomatic, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(234, 13, 13)));
                        }
                        break;
                    case "数据源字段":
                        SX_Cells.DataSourceField = values;
                        break;
                    case "数据源":

                        #region 在数据源标签内找到与显示名称对应的ID
                        DataSoueceID dataSoueceID = new DataSoueceID();
                        DataSoueceID[] vdataSoueceID = dataSoueceID.SetDataSoueceID();
                        //id为SX_Cells的值
                        string id = "";
                        // Maps the chosen name back to its ID. If names repeat, the last match
                        // wins; an unknown name leaves id empty.
                        for (int i = 0; i < vdataSoueceID.Length; i++)
                        {
                            if (vdataSoueceID[i].Name == values)
                                id = vdataSoueceID[i].ID;
                        }
                        #endregion
                        Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, SX_Cells.ID).Sjyid = id;
                        #region GridArea设置数据源

                        // Each pass looks up the same area, the one whose ID equals SX_Cells.ID,
                        // and sets its DatasourceID; with an empty collection nothing is set.
                        foreach (GridArea gridArea in vGridAreaCollection)
                        {
                            GridArea grid = new GridArea();
                            grid.ID = SX_Cells.ID;
                            vGridAreaCollection.Find(vGridAreaCollection, grid).DatasourceID = id;
                        }
                        #endregion

                        break;
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }

        }
        #endregion

        #region 显示单元格属性描述
        /// <summary>
        /// 显示图表组件的属性
        /// </summary>
        /// <param name="chart"></param>
        public void ComopentAttribute(IChart.Chart chart)
        {
            // Keeps the chart and shows its ID, DataSourceField and Type as three read-only items
            // labelled ID, 属性1 and 属性2.
            this.chart = chart;
            propertyGECell.ShowCustomProperties = true;
            propertyGECell.Item.Clear();
            propertyGECell.Item.Add("a1", "ID", chart.ID, chart.ID, true, "图表属性", "单元格扩展属性唯一标识", true);
            propertyGECell.Item.Add("a2", "属性1", chart.DataSourceField, chart.DataSourceField, true, "图表属性", "图表属性1", true);
            propertyGECell.Item.Add("a3", "属性2", chart.Type, chart.Type, true, "图表属性", "图表属性2", true);
            propertyGECell.SelectedObject = propertyGECell.Item;
            propertyGECell.Refresh();
        }
        #endregion

        #region 存储Gridarea属性
        /// <summary>
        /// 向gridareacollection新增数据
        /// </summary>
        private void SetGridAreas(int hang, int lie, int hangcount, int liecount)
        {

            // Builds a GridArea whose ID is the anchor "row,column" and whose Position lists every
            // covered cell, row by row: anchor (2,3) with 2 rows and 2 columns gives "2,3", "2,4",
            // "3,3", "3,4". If the collection already contains a matching area, that area is
            // removed first, so re-marking replaces it instead of adding a second entry.
            GridArea gridarea = new GridArea();
            List<string> Position = new List<string>();
            gridarea.ID = hang + "," + lie;
            for (int i = 0; i < hangcount; i++)
            {
                for (int j = 0; j < liecount; j++)
                {
                    string pos = null;
                    pos = (hang + i) + "," + (lie + j);
                    Position.Add(pos);
                }
            }
            gridarea.Position = Position;
            if (vGridAreaCollection.Contains(vGridAreaCollection, gridarea))
            {
                vGridAreaCollection.Remove(vGridAreaCollection.Find(vGridAreaCollection, gridarea));
                vGridAreaCollection.Add(gridarea);
            }
            else
            {
                vGridAreaCollection.Add(gridarea);
            }
        }

        public bool[] SetMessageByOtherSjyEnterNowGrid(int hang, int lie, string syjid)
        {
            // Checks whether cell (hang, lie) lies in a GridArea bound to a data source other than
            // syjid. b[0] reports that such an area was hit, and b[1] that the user agreed to
            // overwrite it; the prompt defaults to No. On Yes the area is removed, and each of its
            // cells is cleared on the active sheet and dropped from vCellsAttributeCollection.
            bool[] b = new bool[2];
            b[0] = false;
            b[1] = false;
            try
            {
                string hanglie = hang + "," + lie;
                #region 方法一:GridArea
                foreach (GridArea gridArea in vGridAreaCollection)
                {
                    List<string> vList = gridArea.Position;
                    foreach (string str in vList)
                    {
                        // Areas bound to syjid itself are passed over, even when they contain the
                        // cell.
                        if (gridArea.DatasourceID != syjid && str == hanglie)
                        {
                            b[0] = true;
                            DialogResult dr2 = XtraMessageBox.Show("拖动字段进入了已经设置好的GridArea中，是否覆盖,谨慎操作，不可恢复",
                                "提示", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button2);
                            if (dr2 == System.Windows.Forms.DialogResult.Yes)
                            {
                                b[1] = true;
                                vGridAreaCollection.Remove(gridArea);
                                //清空这些单元格的值
                                foreach (string s in vList)
                                {
                                    // Positions are split back into row and column from the
                                    // "row,column" form that SetGridAreas writes.
                                    string[] strr = s.Split(',');
                                    int hang1 = int.Parse(strr[0]);
                                    int lie1 = int.Parse(strr[1]);
                                    ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[hang1, lie1].Value2 = "";
                                    CellsAttribute ca = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, s);
                                    if (ca != null)
                                    {
                                        Globals.ThisAddIn.vCellsAttributeCollection.Remove(ca);
                                    }
                                }                                
                            }
                            else
                            {
                                b[1] = false;
                            }

                            // Stops at the first hit. Together with the outer break below, neither
                            // loop continues after vGridAreaCollection has been modified.
                            break;
                        }
                    }
                    if (b[0])
                        break;
                }
                #endregion

            }
            catch (Exception ex)
            {
                // On an exception, the flags keep whatever was set before it.
                XtraMessageBox.Show(ex.Message);
            }
           
            return b;
        }
        #endregion

        # region AttributeEditor初始化


        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Releases the designer container only when disposing is true, then disposes the base
            // control.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region AttributeEditor组件设计器生成的代码

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AttributeEditor));
            this.toolStripSave = new System.Windows.Forms.ToolStrip();
            this.SaveButton = new System.Windows.Forms.ToolStripButton();
            this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.propertyGECell = new PropertyGridEx.PropertyGridEx();
            this.propertyGridExRep = new PropertyGridEx.PropertyGridEx();
            this.splitContainerControl1 = new DevExpress.XtraEditors.SplitContainerControl();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.label3 = new System.Windows.Forms.Label();
            this.toolStripSave.SuspendLayout();

            ((System.ComponentModel.ISupportInitialize)(this.splitContainerControl1)).BeginInit();
            this.splitContainerControl1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel4.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStripSave
            // 
            this.toolStripSave.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.SaveButton,
            this.toolStripButton1});
            this.toolStripSave.Location = new System.Drawing.Point(0, 0);
            this.toolStripSave.Name = "toolStripSave";
            this.toolStripSave.Size = new System.Drawing.Size(234, 25);
            this.toolStripSave.TabIndex = 1;
            this.toolStripSave.Text = "SaveToolStrip";
            this.toolStripSave.Visible = false;
            this.toolStripSave.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.toolStripSave_ItemClicked);
            // 
            // SaveButton
            // 
            this.SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.SaveButton.Image = ((System.Drawing.Image)(resources.GetObject("SaveButton.Image")));
            this.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.SaveButton.Name = "SaveButton";
            this.SaveButton.Size = new System.Drawing.Size(23, 22);
            this.SaveButton.Text = "保存";
            this.SaveButton.Visible = false;
            this.SaveButton.Click += new System.EventHandler(this.SaveButton_Click);
            // 
            // toolStripButton1
            // 
            this.toolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButton1.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButton1.Image")));
            this.toolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButton1.Name = "toolStripButton1";
            this.toolStripButton1.Size = new System.Drawing.Size(23, 22);
            this.toolStripButton1.Text = "toolStripButton1";
            // 
            // propertyGECell.DocCommentDescription
            // 
            this.propertyGECell.DocCommentDescription.AccessibleName = "";
            this.propertyGECell.DocCommentDescription.AutoEllipsis = true;
            this.propertyGECell.DocCommentDescription.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGECell.DocCommentDescription.Location = new System.Drawing.Point(3, 19);
            this.propertyGECell.DocCommentDescription.Name = "";
            this.propertyGECell.DocCommentDescription.Size = new System.Drawing.Size(246, 36);
            this.propertyGECell.DocCommentDescription.TabIndex = 1;
            this.propertyGECell.DocCommentImage = null;
            // 
            // propertyGECell.DocCommentTitle
            // 
            this.propertyGECell.DocCommentTitle.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGECell.DocCommentTitle.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Bold);
            this.propertyGECell.DocCommentTitle.Location = new System.Drawing.Point(3, 3);
            this.propertyGECell.DocCommentTitle.Name = "";
            this.propertyGECell.DocCommentTitle.Size = new System.Drawing.Size(246, 16);
            this.propertyGECell.DocCommentTitle.TabIndex = 0;
            this.propertyGECell.DocCommentTitle.UseMnemonic = false;
            this.propertyGECell.Dock = System.Windows.Forms.DockStyle.Fill;
            this.propertyGECell.Location = new System.Drawing.Point(0, 0);
            this.propertyGECell.Margin = new System.Windows.Forms.Padding(0);
            this.propertyGECell.Name = "propertyGECell";
            this.propertyGECell.SelectedObject = resources.GetObject("propertyGECell.SelectedObject");
            this.propertyGECell.ShowCustomProperties = true;
            this.propertyGECell.Size = new System.Drawing.Size(223, 304);
            this.propertyGECell.TabIndex = 3;
            // 
            // propertyGECell.ToolStrip
            // 
            this.propertyGECell.ToolStrip.AccessibleName = "工具栏";
            this.propertyGECell.ToolStrip.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar;
            this.propertyGECell.ToolStrip.AllowMerge = false;
            this.propertyGECell.ToolStrip.AutoSize = false;
            this.propertyGECell.ToolStrip.CanOverflow = false;
            this.propertyGECell.ToolStrip.Dock = System.Windows.Forms.DockStyle.None;
            this.propertyGECell.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.propertyGECell.ToolStrip.Location = new System.Drawing.Point(0, 1);
            this.propertyGECell.ToolStrip.Name = "";
            this.propertyGECell.ToolStrip.Padding = new System.Windows.Forms.Padding(2, 0, 1, 0);
            this.propertyGECell.ToolStrip.Size = new System.Drawing.Size(223, 25);
            this.propertyGECell.ToolStrip.TabIndex = 1;
            this.propertyGECell.ToolStrip.TabStop = true;
            this.propertyGECell.ToolStrip.Text = "PropertyGridToolBar";
            this.propertyGECell.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propertyGECell_PropertyValueChanged);
            // 
            // propertyGridExRep.DocCommentDescription
            // 
            this.propertyGridExRep.DocCommentDescription.AccessibleName = "";
            this.propertyGridExRep.DocCommentDescription.AutoEllipsis = true;
            this.propertyGridExRep.DocCommentDescription.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGridExRep.DocCommentDescription.Location = new System.Drawing.Point(3, 19);
            this.propertyGridExRep.DocCommentDescription.Name = "";
            this.propertyGridExRep.DocCommentDescription.Size = new System.Drawing.Size(246, 36);
            this.propertyGridExRep.DocCommentDescription.TabIndex = 1;
            this.propertyGridExRep.DocCommentImage = null;
            // 
            // propertyGridExRep.DocCommentTitle
            // 
            this.propertyGridExRep.DocCommentTitle.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGridExRep.DocCommentTitle.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Bold);
            this.propertyGridExRep.DocCommentTitle.Location = new System.Drawing.Point(3, 3);
            this.propertyGridExRep.DocCommentTitle.Name = "";
            this.propertyGridExRep.DocCommentTitle.Size = new System.Drawing.Size(246, 16);
            this.propertyGridExRep.DocCommentTitle.TabIndex = 0;
            this.propertyGridExRep.DocCommentTitle.UseMnemonic = false;
            this.propertyGridExRep.Dock = System.Windows.Forms.DockStyle.Fill;
            this.propertyGridExRep.Location = new System.Drawing.Point(0, 0);
            this.propertyGridExRep.Margin = new System.Windows.Forms.Padding(0);
            this.propertyGridExRep.Name = "propertyGridExRep";
            this.propertyGridExRep.SelectedObject = resources.GetObject("propertyGridExRep.SelectedObject");
            this.propertyGridExRep.ShowCustomProperties = true;
            this.propertyGridExRep.Size = new System.Drawing.Size(223, 257);
            this.propertyGridExRep.TabIndex = 2;
            // 
            // propertyGridExRep.ToolStrip
            // 
            this.propertyGridExRep.ToolStrip.AccessibleName = "工具栏";
            this.propertyGridExRep.ToolStrip.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar;
            this.propertyGridExRep.ToolStrip.AllowMerge = false;
            this.propertyGridExRep.ToolStrip.AutoSize = false;
            this.propertyGridExRep.ToolStrip.CanOverflow = false;
            this.propertyGridExRep.ToolStrip.Dock = System.Windows.Forms.DockStyle.None;
            this.propertyGridExRep.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.propertyGridExRep.ToolStrip.Location = new System.Drawing.Point(0, 1);
            this.propertyGridExRep.ToolStrip.Name = "";
            this.propertyGridExRep.ToolStrip.Padding = new System.Windows.Forms.Padding(2, 0, 1, 0);
            this.propertyGridExRep.ToolStrip.Size = new System.Drawing.Size(223, 25);
            this.propertyGridExRep.ToolStrip.TabIndex = 1;
            this.propertyGridExRep.ToolStrip.TabStop = true;
            this.propertyGridExRep.ToolStrip.Text = "PropertyGridToolBar";
            this.propertyGridExRep.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propertyGridExRep_PropertyValueChanged);
            // 
            // splitContainerControl1
            // 
            this.splitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerControl1.Horizontal = false;
            this.splitContainerControl1.Location = new System.Drawing.Point(0, 0);
            this.splitContainerControl1.Name = "splitContainerControl1";
            this.splitContainerControl1.Panel1.Controls.Add(this.panel2);
            this.splitContainerControl1.Panel1.Controls.Add(this.panel1);
            this.splitContainerControl1.Panel1.Text = "Panel1";
            this.splitContainerControl1.Panel2.Controls.Add(this.panel4);
            this.splitContainerControl1.Panel2.Controls.Add(this.panel3);
            this.splitContainerControl1.Panel2.Text = "Panel2";
            this.splitContainerControl1.Size = new System.Drawing.Size(229, 615);
            this.splitContainerControl1.SplitterPosition = 284;
            this.splitContainerControl1.TabIndex = 4;
            this.splitContainerControl1.Text = "splitContainerControl1";
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.propertyGridExRep);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Location = new System.Drawing.Point(0, 21);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(223, 257);
            this.panel2.TabIndex = 5;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.label1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(223, 21);
            this.panel1.TabIndex = 4;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(2, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(65, 12);
            this.label1.TabIndex = 3;
            this.label1.Text = "数据源属性";
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.propertyGECell);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel4.Location = new System.Drawing.Point(0, 17);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(223, 304);
            this.panel4.TabIndex = 6;
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.label3);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel3.Location = new System.Drawing.Point(0, 0);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(223, 17);
            this.panel3.TabIndex = 5;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(2, 3);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(89, 12);
            this.label3.TabIndex = 4;
            this.label3.Text = "单元格扩展属性";
            // 
            // AttributeEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainerControl1);
            this.Controls.Add(this.toolStripSave);
            this.Name = "AttributeEditor";
            this.Size = new System.Drawing.Size(229, 615);
            this.toolStripSave.ResumeLayout(false);
            this.toolStripSave.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerControl1)).EndInit();
            this.splitContainerControl1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();



        }
        #endregion
        #endregion
    }
}
