namespace ExcelAddIn
{
    partial class Ribbon1 : Microsoft.Office.Tools.Ribbon.RibbonBase
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components;

        public Ribbon1()
            : base(Globals.Factory.GetRibbonFactory())
        {
            this.InitializeComponent();
        }

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージャー リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.tab_shutamp = this.Factory.CreateRibbonTab();
            this.group_title = this.Factory.CreateRibbonGroup();
            this.button_seal = this.Factory.CreateRibbonButton();
            this.button_sign = this.Factory.CreateRibbonButton();
            this.menu_protect = this.Factory.CreateRibbonMenu();
            this.button_protect = this.Factory.CreateRibbonButton();
            this.button_unprotect = this.Factory.CreateRibbonButton();
            this.button_sheetPDF = this.Factory.CreateRibbonButton();
            this.toggleButton_shutamp = this.Factory.CreateRibbonToggleButton();
            this.tab_shutamp.SuspendLayout();
            this.group_title.SuspendLayout();
            this.SuspendLayout();
            // 
            // tab_shutamp
            // 
            this.tab_shutamp.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office;
            this.tab_shutamp.ControlId.OfficeId = "TabHome";
            this.tab_shutamp.Groups.Add(this.group_title);
            this.tab_shutamp.Label = "TabHome";
            this.tab_shutamp.Name = "tab_shutamp";
            // 
            // group_title
            // 
            this.group_title.Items.Add(this.button_seal);
            this.group_title.Items.Add(this.button_sign);
            this.group_title.Items.Add(this.menu_protect);
            this.group_title.Items.Add(this.button_sheetPDF);
            this.group_title.Items.Add(this.toggleButton_shutamp);
            this.group_title.Label = "ねこ化計画";
            this.group_title.Name = "group_title";
            // 
            // button_seal
            // 
            this.button_seal.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.button_seal.Image = global::ExcelAddIn.Properties.Resources.seal32;
            this.button_seal.Label = "押印　はんこ";
            this.button_seal.Name = "button_seal";
            this.button_seal.ShowImage = true;
            this.button_seal.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_seal_Click);
            // 
            // button_sign
            // 
            this.button_sign.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.button_sign.Image = global::ExcelAddIn.Properties.Resources.sign32;
            this.button_sign.Label = "押印　サイン";
            this.button_sign.Name = "button_sign";
            this.button_sign.ShowImage = true;
            this.button_sign.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_sign_Click);
            // 
            // menu_protect
            // 
            this.menu_protect.Items.Add(this.button_protect);
            this.menu_protect.Items.Add(this.button_unprotect);
            this.menu_protect.Label = "シート保護";
            this.menu_protect.Name = "menu_protect";
            this.menu_protect.OfficeImageId = "SheetProtect";
            this.menu_protect.ShowImage = true;
            // 
            // button_protect
            // 
            this.button_protect.Label = "保護";
            this.button_protect.Name = "button_protect";
            this.button_protect.OfficeImageId = "SheetProtect";
            this.button_protect.ShowImage = true;
            this.button_protect.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_protect_Click);
            // 
            // button_unprotect
            // 
            this.button_unprotect.Label = "解除";
            this.button_unprotect.Name = "button_unprotect";
            this.button_unprotect.OfficeImageId = "HeaderFooterSheetNameInsert";
            this.button_unprotect.ShowImage = true;
            this.button_unprotect.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_unprotect_Click);
            // 
            // button_sheetPDF
            // 
            this.button_sheetPDF.Label = "PDF出力";
            this.button_sheetPDF.Name = "button_sheetPDF";
            this.button_sheetPDF.OfficeImageId = "SaveAsPDF";
            this.button_sheetPDF.ShowImage = true;
            this.button_sheetPDF.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_sheetPDF_Click);
            // 
            // toggleButton_shutamp
            // 
            this.toggleButton_shutamp.Image = global::ExcelAddIn.Properties.Resources.shutamp_mini;
            this.toggleButton_shutamp.ImageName = "PictureChange";
            this.toggleButton_shutamp.Label = "スタンプはん";
            this.toggleButton_shutamp.Name = "toggleButton_shutamp";
            this.toggleButton_shutamp.ShowImage = true;
            this.toggleButton_shutamp.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.toggleButton_shutamp_Click);
            // 
            // Ribbon1
            // 
            this.Name = "Ribbon1";
            this.RibbonType = "Microsoft.Excel.Workbook";
            this.Tabs.Add(this.tab_shutamp);
            this.Load += new Microsoft.Office.Tools.Ribbon.RibbonUIEventHandler(this.Ribbon1_Load);
            this.tab_shutamp.ResumeLayout(false);
            this.tab_shutamp.PerformLayout();
            this.group_title.ResumeLayout(false);
            this.group_title.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        internal Microsoft.Office.Tools.Ribbon.RibbonTab tab_shutamp;
        internal Microsoft.Office.Tools.Ribbon.RibbonGroup group_title;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_seal;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_sign;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_protect;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_unprotect;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_sheetPDF;
        internal Microsoft.Office.Tools.Ribbon.RibbonMenu menu_protect;
        internal Microsoft.Office.Tools.Ribbon.RibbonToggleButton toggleButton_shutamp;
    }

    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")]
    internal sealed class ThisRibbonCollection : Microsoft.Office.Tools.Ribbon.RibbonCollectionBase
    {
        internal Ribbon1 Ribbon1
        {
            get { return this.GetRibbon<Ribbon1>(); }
        }

        internal ThisRibbonCollection(Microsoft.Office.Tools.Ribbon.RibbonFactory factory)
            : base(factory)
        {
        }
    }
}
