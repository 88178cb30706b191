namespace ExcelAddIn1
{
    partial class DataSourceControl
    {
        /// <summary> 
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        public DateSourceSelector vDateSourceSelector;

        /// <summary> 
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region 组件设计器生成的代码

        /// <summary> 
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DataSourceControl));
            this.toolStripDataSource = new System.Windows.Forms.ToolStrip();
            this.toolStripAddButton = new System.Windows.Forms.ToolStripButton();
            this.toolStripDeleteButton = new System.Windows.Forms.ToolStripButton();
            this.toolStripMody = new System.Windows.Forms.ToolStripButton();
            this.CustomStripButton = new System.Windows.Forms.ToolStripButton();
            this.ImageListIcon = new System.Windows.Forms.ImageList(this.components);
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.AddToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DelToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ModifyToolStrip = new System.Windows.Forms.ToolStripMenuItem();
            this.复制字段名ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panel1 = new System.Windows.Forms.Panel();
            this.treeViewRep = new ExcelAddIn1.MultiSelectTreeView();
            this.panel2 = new System.Windows.Forms.Panel();
            this.navBarControl1 = new DevExpress.XtraNavBar.NavBarControl();
            this.navBarGroup1 = new DevExpress.XtraNavBar.NavBarGroup();
            this.navBarGroupControlContainer1 = new DevExpress.XtraNavBar.NavBarGroupControlContainer();
            this.navBarGroupControlContainer2 = new DevExpress.XtraNavBar.NavBarGroupControlContainer();
            this.TvCompoent = new System.Windows.Forms.TreeView();
            this.navBarGroup2 = new DevExpress.XtraNavBar.NavBarGroup();
            this.toolStripDataSource.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.navBarControl1)).BeginInit();
            this.navBarControl1.SuspendLayout();
            this.navBarGroupControlContainer1.SuspendLayout();
            this.navBarGroupControlContainer2.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStripDataSource
            // 
            this.toolStripDataSource.BackgroundImage = global::ExcelAddIn1.Properties.Resources.截图00;
            this.toolStripDataSource.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.toolStripDataSource.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripAddButton,
            this.toolStripDeleteButton,
            this.toolStripMody,
            this.CustomStripButton});
            this.toolStripDataSource.Location = new System.Drawing.Point(0, 0);
            this.toolStripDataSource.Name = "toolStripDataSource";
            this.toolStripDataSource.Size = new System.Drawing.Size(217, 25);
            this.toolStripDataSource.TabIndex = 0;
            this.toolStripDataSource.Text = "toolStrip1";
            // 
            // toolStripAddButton
            // 
            this.toolStripAddButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripAddButton.Image = global::ExcelAddIn1.Properties.Resources._1268963413_database_add;
            this.toolStripAddButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripAddButton.Name = "toolStripAddButton";
            this.toolStripAddButton.Size = new System.Drawing.Size(23, 22);
            this.toolStripAddButton.Text = "增加数据源";
            this.toolStripAddButton.Click += new System.EventHandler(this.toolStripAddButton_Click_1);
            // 
            // toolStripDeleteButton
            // 
            this.toolStripDeleteButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripDeleteButton.Image = global::ExcelAddIn1.Properties.Resources._1268963279_database_delete;
            this.toolStripDeleteButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripDeleteButton.Name = "toolStripDeleteButton";
            this.toolStripDeleteButton.Size = new System.Drawing.Size(23, 22);
            this.toolStripDeleteButton.Text = "删除数据源";
            this.toolStripDeleteButton.Click += new System.EventHandler(this.toolStripDeleteButton_Click_1);
            // 
            // toolStripMody
            // 
            this.toolStripMody.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripMody.Image = ((System.Drawing.Image)(resources.GetObject("toolStripMody.Image")));
            this.toolStripMody.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripMody.Name = "toolStripMody";
            this.toolStripMody.Size = new System.Drawing.Size(69, 22);
            this.toolStripMody.Text = "修改数据源";
            this.toolStripMody.ToolTipText = "修改数据源";
            this.toolStripMody.Click += new System.EventHandler(this.ModifyToolStrip_Click);
            // 
            // CustomStripButton
            // 
            this.CustomStripButton.Image = global::ExcelAddIn1.Properties.Resources._1274088824_BeOS_Customize_wrench;
            this.CustomStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.CustomStripButton.Name = "CustomStripButton";
            this.CustomStripButton.Size = new System.Drawing.Size(61, 22);
            this.CustomStripButton.Text = "自定义";
            this.CustomStripButton.Click += new System.EventHandler(this.CustomStripButton_Click);
            // 
            // ImageListIcon
            // 
            this.ImageListIcon.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageListIcon.ImageStream")));
            this.ImageListIcon.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageListIcon.Images.SetKeyName(0, "1272599325_ui-text-field.ico");
            this.ImageListIcon.Images.SetKeyName(1, "1272599356_ui-text-field-select.ico");
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.AddToolStripMenuItem,
            this.DelToolStripMenuItem,
            this.ModifyToolStrip,
            this.复制字段名ToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(131, 92);
            // 
            // AddToolStripMenuItem
            // 
            this.AddToolStripMenuItem.Name = "AddToolStripMenuItem";
            this.AddToolStripMenuItem.Size = new System.Drawing.Size(130, 22);
            this.AddToolStripMenuItem.Text = "添加数据源";
            this.AddToolStripMenuItem.Click += new System.EventHandler(this.toolStripAddButton_Click_1);
            // 
            // DelToolStripMenuItem
            // 
            this.DelToolStripMenuItem.Name = "DelToolStripMenuItem";
            this.DelToolStripMenuItem.Size = new System.Drawing.Size(130, 22);
            this.DelToolStripMenuItem.Text = "删除数据源";
            this.DelToolStripMenuItem.Click += new System.EventHandler(this.toolStripDeleteButton_Click_1);
            // 
            // ModifyToolStrip
            // 
            this.ModifyToolStrip.Name = "ModifyToolStrip";
            this.ModifyToolStrip.Size = new System.Drawing.Size(130, 22);
            this.ModifyToolStrip.Text = "修改数据源";
            this.ModifyToolStrip.Click += new System.EventHandler(this.ModifyToolStrip_Click);
            // 
            // 复制字段名ToolStripMenuItem
            // 
            this.复制字段名ToolStripMenuItem.Name = "复制字段名ToolStripMenuItem";
            this.复制字段名ToolStripMenuItem.Size = new System.Drawing.Size(130, 22);
            this.复制字段名ToolStripMenuItem.Text = "复制字段名";
            this.复制字段名ToolStripMenuItem.Click += new System.EventHandler(this.复制字段名ToolStripMenuItem_Click);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(227)))), ((int)(((byte)(239)))), ((int)(((byte)(255)))));
            this.panel1.Controls.Add(this.toolStripDataSource);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(217, 22);
            this.panel1.TabIndex = 3;
            // 
            // treeViewRep
            // 
            this.treeViewRep.AllowDrop = true;
            this.treeViewRep.ContextMenuStrip = this.contextMenuStrip1;
            this.treeViewRep.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeViewRep.Location = new System.Drawing.Point(0, 0);
            this.treeViewRep.Name = "treeViewRep";
            this.treeViewRep.SelectedNodes = ((System.Collections.ArrayList)(resources.GetObject("treeViewRep.SelectedNodes")));
            this.treeViewRep.Size = new System.Drawing.Size(217, 696);
            this.treeViewRep.TabIndex = 3;
            this.treeViewRep.NodeMouseClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.treeViewRep_NodeMouseClick);
            this.treeViewRep.KeyDown += new System.Windows.Forms.KeyEventHandler(this.treeViewRep_KeyDown);
            this.treeViewRep.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.treeViewRep_ItemDrag);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.treeViewRep);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Location = new System.Drawing.Point(0, 22);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(217, 696);
            this.panel2.TabIndex = 4;
            // 
            // navBarControl1
            // 
            this.navBarControl1.ActiveGroup = this.navBarGroup1;
            this.navBarControl1.ContentButtonHint = null;
            this.navBarControl1.Controls.Add(this.navBarGroupControlContainer1);
            this.navBarControl1.Controls.Add(this.navBarGroupControlContainer2);
            this.navBarControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.navBarControl1.Groups.AddRange(new DevExpress.XtraNavBar.NavBarGroup[] {
            this.navBarGroup1,
            this.navBarGroup2});
            this.navBarControl1.Location = new System.Drawing.Point(0, 0);
            this.navBarControl1.Name = "navBarControl1";
            this.navBarControl1.OptionsNavPane.ExpandedWidth = 219;
            this.navBarControl1.Size = new System.Drawing.Size(219, 777);
            this.navBarControl1.TabIndex = 5;
            this.navBarControl1.Text = "navBarControl1";
            this.navBarControl1.View = new DevExpress.XtraNavBar.ViewInfo.StandardSkinExplorerBarViewInfoRegistrator("Blue");
            // 
            // navBarGroup1
            // 
            this.navBarGroup1.Caption = "数据源容器";
            this.navBarGroup1.ControlContainer = this.navBarGroupControlContainer1;
            this.navBarGroup1.Expanded = true;
            this.navBarGroup1.GroupClientHeight = 719;
            this.navBarGroup1.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer;
            this.navBarGroup1.Name = "navBarGroup1";
            this.navBarGroup1.SmallImage = global::ExcelAddIn1.Properties.Resources._1276162073_network_server_database;
            // 
            // navBarGroupControlContainer1
            // 
            this.navBarGroupControlContainer1.Controls.Add(this.panel2);
            this.navBarGroupControlContainer1.Controls.Add(this.panel1);
            this.navBarGroupControlContainer1.Name = "navBarGroupControlContainer1";
            this.navBarGroupControlContainer1.Size = new System.Drawing.Size(217, 718);
            this.navBarGroupControlContainer1.TabIndex = 0;
            // 
            // navBarGroupControlContainer2
            // 
            this.navBarGroupControlContainer2.Controls.Add(this.TvCompoent);
            this.navBarGroupControlContainer2.Name = "navBarGroupControlContainer2";
            this.navBarGroupControlContainer2.Size = new System.Drawing.Size(217, 703);
            this.navBarGroupControlContainer2.TabIndex = 1;
            // 
            // TvCompoent
            // 
            this.TvCompoent.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TvCompoent.Location = new System.Drawing.Point(0, 0);
            this.TvCompoent.Name = "TvCompoent";
            this.TvCompoent.Size = new System.Drawing.Size(217, 703);
            this.TvCompoent.TabIndex = 0;
            this.TvCompoent.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.TvCompoent_ItemDrag);
            // 
            // navBarGroup2
            // 
            this.navBarGroup2.Caption = "控件容器";
            this.navBarGroup2.ControlContainer = this.navBarGroupControlContainer2;
            this.navBarGroup2.GroupClientHeight = 704;
            this.navBarGroup2.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer;
            this.navBarGroup2.Name = "navBarGroup2";
            this.navBarGroup2.SmallImage = global::ExcelAddIn1.Properties.Resources._1273032894_defragmentation;
            // 
            // DataSourceControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Silver;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.Controls.Add(this.navBarControl1);
            this.DoubleBuffered = true;
            this.Name = "DataSourceControl";
            this.Size = new System.Drawing.Size(219, 777);
            this.toolStripDataSource.ResumeLayout(false);
            this.toolStripDataSource.PerformLayout();
            this.contextMenuStrip1.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.navBarControl1)).EndInit();
            this.navBarControl1.ResumeLayout(false);
            this.navBarGroupControlContainer1.ResumeLayout(false);
            this.navBarGroupControlContainer2.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ToolStrip toolStripDataSource;
        private System.Windows.Forms.ToolStripButton toolStripAddButton;
        private System.Windows.Forms.ToolStripButton toolStripDeleteButton;
        private System.Windows.Forms.ImageList ImageListIcon;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem AddToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem DelToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton CustomStripButton;
        private System.Windows.Forms.Panel panel1;
        public MultiSelectTreeView treeViewRep;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.ToolStripButton toolStripMody;
        private System.Windows.Forms.ToolStripMenuItem ModifyToolStrip;
        private DevExpress.XtraNavBar.NavBarControl navBarControl1;
        private DevExpress.XtraNavBar.NavBarGroup navBarGroup1;
        private DevExpress.XtraNavBar.NavBarGroupControlContainer navBarGroupControlContainer1;
        private DevExpress.XtraNavBar.NavBarGroupControlContainer navBarGroupControlContainer2;
        private DevExpress.XtraNavBar.NavBarGroup navBarGroup2;
        internal System.Windows.Forms.TreeView TvCompoent;
        private System.Windows.Forms.ToolStripMenuItem 复制字段名ToolStripMenuItem;
    }
}
