namespace ExcelAddIn1
{
    partial class AttributeEditor
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AttributeEditor));
            this.toolStripSave = new System.Windows.Forms.ToolStrip();
            this.SaveButton = new System.Windows.Forms.ToolStripButton();
            this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.propertyGECell = new PropertyGridEx.PropertyGridEx();
            this.propertyGridExRep = new PropertyGridEx.PropertyGridEx();
            this.toolStripSave.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStripSave
            // 
            this.toolStripSave.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.SaveButton,
            this.toolStripButton1});
            this.toolStripSave.Location = new System.Drawing.Point(0, 0);
            this.toolStripSave.Name = "toolStripSave";
            this.toolStripSave.Size = new System.Drawing.Size(330, 25);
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
            // propertyGECell
            // 
            this.propertyGECell.DocCommentDescription.AccessibleName = "";
            this.propertyGECell.DocCommentDescription.AutoEllipsis = true;
            this.propertyGECell.DocCommentDescription.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGECell.DocCommentDescription.Location = new System.Drawing.Point(3, 19);
            this.propertyGECell.DocCommentDescription.Name = "";
            this.propertyGECell.DocCommentDescription.Size = new System.Drawing.Size(214, 36);
            this.propertyGECell.DocCommentDescription.TabIndex = 1;
            this.propertyGECell.DocCommentImage = null;
            this.propertyGECell.DocCommentTitle.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGECell.DocCommentTitle.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Bold);
            this.propertyGECell.DocCommentTitle.Location = new System.Drawing.Point(3, 3);
            this.propertyGECell.DocCommentTitle.Name = "";
            this.propertyGECell.DocCommentTitle.Size = new System.Drawing.Size(214, 16);
            this.propertyGECell.DocCommentTitle.TabIndex = 0;
            this.propertyGECell.DocCommentTitle.UseMnemonic = false;
            this.propertyGECell.Dock = System.Windows.Forms.DockStyle.Fill;
            this.propertyGECell.Location = new System.Drawing.Point(0, 0);
            this.propertyGECell.Margin = new System.Windows.Forms.Padding(0);
            this.propertyGECell.Name = "propertyGECell";
            this.propertyGECell.SelectedObject = ((object)(resources.GetObject("propertyGECell.SelectedObject")));
            this.propertyGECell.ShowCustomProperties = true;
            this.propertyGECell.Size = new System.Drawing.Size(220, 615);
            this.propertyGECell.TabIndex = 5;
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
            this.propertyGECell.ToolStrip.Size = new System.Drawing.Size(220, 25);
            this.propertyGECell.ToolStrip.TabIndex = 1;
            this.propertyGECell.ToolStrip.TabStop = true;
            this.propertyGECell.ToolStrip.Text = "PropertyGridToolBar";
            this.propertyGECell.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propertyGECell_PropertyValueChanged);
            // 
            // propertyGridExRep
            // 
            this.propertyGridExRep.DocCommentDescription.AccessibleName = "";
            this.propertyGridExRep.DocCommentDescription.AutoEllipsis = true;
            this.propertyGridExRep.DocCommentDescription.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGridExRep.DocCommentDescription.Location = new System.Drawing.Point(3, 19);
            this.propertyGridExRep.DocCommentDescription.Name = "";
            this.propertyGridExRep.DocCommentDescription.Size = new System.Drawing.Size(17, 0);
            this.propertyGridExRep.DocCommentDescription.TabIndex = 1;
            this.propertyGridExRep.DocCommentImage = null;
            this.propertyGridExRep.DocCommentTitle.Cursor = System.Windows.Forms.Cursors.Default;
            this.propertyGridExRep.DocCommentTitle.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Bold);
            this.propertyGridExRep.DocCommentTitle.Location = new System.Drawing.Point(3, 3);
            this.propertyGridExRep.DocCommentTitle.Name = "";
            this.propertyGridExRep.DocCommentTitle.Size = new System.Drawing.Size(17, 0);
            this.propertyGridExRep.DocCommentTitle.TabIndex = 0;
            this.propertyGridExRep.DocCommentTitle.UseMnemonic = false;
            this.propertyGridExRep.Location = new System.Drawing.Point(0, 595);
            this.propertyGridExRep.Margin = new System.Windows.Forms.Padding(0);
            this.propertyGridExRep.Name = "propertyGridExRep";
            this.propertyGridExRep.SelectedObject = ((object)(resources.GetObject("propertyGridExRep.SelectedObject")));
            this.propertyGridExRep.ShowCustomProperties = true;
            this.propertyGridExRep.Size = new System.Drawing.Size(23, 20);
            this.propertyGridExRep.TabIndex = 4;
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
            this.propertyGridExRep.ToolStrip.Size = new System.Drawing.Size(23, 25);
            this.propertyGridExRep.ToolStrip.TabIndex = 1;
            this.propertyGridExRep.ToolStrip.TabStop = true;
            this.propertyGridExRep.ToolStrip.Text = "PropertyGridToolBar";
            this.propertyGridExRep.Visible = false;
            this.propertyGridExRep.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propertyGridExRep_PropertyValueChanged);
            // 
            // AttributeEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.propertyGECell);
            this.Controls.Add(this.propertyGridExRep);
            this.Controls.Add(this.toolStripSave);
            this.Name = "AttributeEditor";
            this.Size = new System.Drawing.Size(220, 615);
            this.toolStripSave.ResumeLayout(false);
            this.toolStripSave.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.ToolStrip toolStripSave;
        private System.Windows.Forms.ToolStripButton SaveButton;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        internal PropertyGridEx.PropertyGridEx propertyGECell;
        internal PropertyGridEx.PropertyGridEx propertyGridExRep;
    }
}
