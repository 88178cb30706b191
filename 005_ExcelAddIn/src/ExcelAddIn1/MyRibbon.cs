/*
 * Declares the fields and disposal logic of an Office ribbon class for an Excel add-in. It
 * declares the ribbon's tab, groups, buttons, split buttons, galleries, check boxes, toggle
 * buttons and separators as fields, but does not create, arrange or wire any of them. It also
 * keeps report-related state: a settings object, an icon counter, a report opener, a message box,
 * the XML to save, an Excel shape, a wait dialog, a save path and a flag. Dispose releases the
 * component container before handing off to the OfficeRibbon base class.
 */
using Microsoft.Office.Tools.Ribbon;
using System.Windows.Forms;
using Microsoft.Office.Interop.Excel;
using System.Drawing.Drawing2D;
using DataCommunications;
using ChartCustom;
using SchemalAnalyze;
using Model;
using DevExpress.XtraEditors.Controls;
using System.Windows.Controls;
using DataObjectManager;
using System.ComponentModel;
using Excel = Microsoft.Office.Interop.Excel;
using System.Xml.Linq;
using Microsoft.Office.Tools.Excel.Extensions;
using IChart;
using System.Xml.Serialization;
using System.Security.AccessControl;


namespace ExcelAddIn1
{
    public partial class MyRibbon : OfficeRibbon
    {
        /// <summary>
        /// Container for disposable components; it may be null, which is why Dispose checks it
        /// before calling Dispose on it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        internal Microsoft.Office.Tools.Ribbon.RibbonGroup secondGroup;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button2;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton SetParemeter;
        private Microsoft.Office.Tools.Ribbon.RibbonGroup thirdGroup;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton NewReport;
        internal Microsoft.Office.Tools.Ribbon.RibbonSeparator separator1;
        internal Microsoft.Office.Tools.Ribbon.RibbonSeparator separator2;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton ReportPanel;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton PrptPanel;
        /// <summary>
        /// Unlike most controls declared here, this group is public, so code outside the assembly
        /// can reach it; grpirephead and GroupIco are public too.
        /// </summary>
        public Microsoft.Office.Tools.Ribbon.RibbonGroup group1;
        internal Microsoft.Office.Tools.Ribbon.RibbonSeparator separator3;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BtnChart;
        public Microsoft.Office.Tools.Ribbon.RibbonGroup grpirephead;
        internal Microsoft.Office.Tools.Ribbon.RibbonSplitButton SpBntErcha;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton Bntercha;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BntSancha;
        internal Microsoft.Office.Tools.Ribbon.RibbonSplitButton saveInfoButton;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BtnSaveXml;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BtnSaveFile;
        public Microsoft.Office.Tools.Ribbon.RibbonGroup GroupIco;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BtnInsertIcon;
        private Microsoft.Office.Tools.Ribbon.RibbonGroup ComopentPanel;
        private Microsoft.Office.Tools.Ribbon.RibbonGroup ChartPanel;
        internal Microsoft.Office.Tools.Ribbon.RibbonGallery gallery1;
        private Microsoft.Office.Tools.Ribbon.RibbonButton Chart;
        private Microsoft.Office.Tools.Ribbon.RibbonButton DataGrid;
        private Microsoft.Office.Tools.Ribbon.RibbonButton button5;
        private Microsoft.Office.Tools.Ribbon.RibbonButton button6;
        private Microsoft.Office.Tools.Ribbon.RibbonButton button7;
        private Microsoft.Office.Tools.Ribbon.RibbonButton button8;
        internal Microsoft.Office.Tools.Ribbon.RibbonBox box1;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton DeleteComopent;
        private Microsoft.Office.Tools.Ribbon.RibbonGroup group2;
        internal Microsoft.Office.Tools.Ribbon.RibbonSplitButton splitButton1;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton SetHead;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton SetFiled;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton SetFoot;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton SetFerrze;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BtnSaveReportXml;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BtnDelFeild;
        internal Microsoft.Office.Tools.Ribbon.RibbonSeparator separator4;
        internal Microsoft.Office.Tools.Ribbon.RibbonCheckBox DragOverlay;
        internal Microsoft.Office.Tools.Ribbon.RibbonCheckBox NewDataSource;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button1;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton BtnLocalXml;
        internal Microsoft.Office.Tools.Ribbon.RibbonGallery galleryOpen;
        private Microsoft.Office.Tools.Ribbon.RibbonButton BtnOpenLocalReport;
        private Microsoft.Office.Tools.Ribbon.RibbonButton BtnOpenSvericeReprot;
        internal Microsoft.Office.Tools.Ribbon.RibbonTab tab;
        internal Microsoft.Office.Tools.Ribbon.RibbonGroup firstGroup;
        internal Microsoft.Office.Tools.Ribbon.RibbonToggleButton FillWay;
        internal Microsoft.Office.Tools.Ribbon.RibbonToggleButton AutoFill;
        internal Microsoft.Office.Tools.Ribbon.RibbonGroup group3;
        internal Microsoft.Office.Tools.Ribbon.RibbonToggleButton TbtnVertMapping;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton addDataSourcebutton;
        internal Microsoft.Office.Tools.Ribbon.RibbonSeparator separator8;

        #region field
        /// <summary>
        /// Private string left at its default of null, since it has no initializer.
        /// </summary>
        private string name;
        public SettingParm sp;
        /// <summary>
        /// Public counter with no initializer, so it starts at 0.
        /// </summary>
        public int IconCount;
        /// <summary>
        /// 报表打开对象
        /// </summary>
        public OpenRep openrep;
        /// <summary>
        /// The only field in this region with an initializer, so it is non-null from construction,
        /// while the other reference fields start null.
        /// </summary>
        public WPFMesgbox WPF_MessageBox = new WPFMesgbox();    
        /// <summary>
        /// 最终保存的XML，可能具有文件本地名，到最后是URL名称
        /// </summary>
        public XElement ReportSaveXml = null;

        /// <summary>
        /// Excel interop shape that stays null until something assigns it, so readers must check
        /// for null first.
        /// </summary>
        public Microsoft.Office.Interop.Excel.Shape ReportIcon = null;
        /// <summary>
        /// DevExpress wait dialog that starts null; any code showing or closing it must allow for
        /// that.
        /// </summary>
        private DevExpress.Utils.WaitDialogForm vWaitDialogForm = null;

        /// <summary>
        /// Private path string with no initializer, so it is null until set.
        /// </summary>
        private string savefile;   
        /// <summary>
        /// Public flag with no initializer, so it starts false.
        /// </summary>
        public bool DargWay;  //参数变灰
        #endregion

        /// <summary>
        /// When disposing is true, the container is disposed, and the null check skips this if no
        /// container exists. When disposing is false, as on a finalizer path, the container is left
        /// alone. base.Dispose runs in both cases, so the OfficeRibbon base always gets to release
        /// its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
