/*
 * Keeps a tree of one report's data sources and their attributes in an Excel add-in pane in step
 * with the report's DataSources list and a shared attribute editor. TreeViewCreated rebuilds the
 * tree from the report, with the report as root, data sources as children and attributes as
 * grandchildren; the add, delete, modify and custom handlers change Rep.DataSources and then
 * rebuild. Clicking or dragging a node points vAttributeEditor at the matching report, data source
 * or attribute by comparing node text with names. A drag also stores SelectedNode, which
 * SetDtSocePos and GetSelectSjy read afterwards, so a drag must come before those calls.
 * ClearSeted undoes a placement by the "row,col" key that SetDtSocePos wrote on the node.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Excel;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.Windows.Forms.Integration;
using Model.Configuration;
using DataObjectManager.Utils;
using DataObjectManager.DataSourceDesigner;
using Model;
using DataObjectManager.ModelManager;
using System.Xml.Linq;
using Model.Extended;
using DevExpress.XtraEditors;

namespace ExcelAddIn1
{
    public partial class DataSourceControl : UserControl
    {
        /// <summary>
        /// Set to true only after DoDragDrop returns in treeViewRep_ItemDrag, because DoDragDrop
        /// blocks until the drop or cancel; nothing in this class sets it back to false.
        /// </summary>
        public bool IsDrap = false;
        /// <summary>
        /// Set to true before DoDragDrop in TvCompoent_ItemDrag, so it is already true while the
        /// drop is being handled; this class never resets it.
        /// </summary>
        public bool IsDrapCompoent=false;
        /// <summary>
        /// Text of the node last clicked in the data source tree, written by
        /// treeViewRep_NodeMouseClick.
        /// </summary>
        private string selclttext;
        /// <summary>
        /// The report shown in the tree; the Rep property wraps this field, so code using either
        /// name works on the same object.
        /// </summary>
        private Report rep;

        public string Selclttext
        {
            get { return selclttext; }
            set { selclttext = value; }
        }

        public Report Rep
        {
            get { return rep; }
            set { rep = value; }
        }
        /// <summary>
        /// Shared editor that the click and drag handlers point at the current report, data source
        /// and attribute; SetDtSocePos and GetSelectNodes read its DsAttribute and DtSource, so a
        /// node must have been clicked or dragged first.
        /// </summary>
        internal AttributeEditor vAttributeEditor = new AttributeEditor();
        private DataSourceAttribute vDataSourceAttribute = new DataSourceAttribute();
        /// <summary>
        /// Node last dragged from either tree; SetDtSocePos changes its icon and position text and
        /// GetSelectSjy walks its children.
        /// </summary>
        public TreeNodeL SelectedNode = null;

        /// <summary>
        /// Receives the active chart's name in ShowChartPorpty.
        /// </summary>
        string str = "";
        public DataSourceControl()
        {
            // The controls exist only after InitializeComponent, so the icon list must be attached
            // after it; image index 0 marks an unplaced node, and SetDtSocePos switches a node to
            // index 1.
            InitializeComponent();
            treeViewRep.ImageList = ImageListIcon;
            treeViewRep.ImageIndex = 0;
            treeViewRep.SelectedImageIndex = 0;

            //分析控件加载到指定的控件上
            AnalsCompoent CompoentAnalys = new AnalsCompoent();
            // Fills the component tree, the second nav bar group, and hands the analyser's
            // Components to the add-in so other code can look them up.
            CompoentAnalys.CreatCompoents(TvCompoent);
            Globals.ThisAddIn.DicComopent = CompoentAnalys.Components;

            
        }

        #region 树状图
        /// <summary>
        /// Rebuilds the whole tree with fresh nodes, so per-node state set later, such as WeiZhi
        /// and the placed icon from SetDtSocePos, is lost on every rebuild.
        /// </summary>
        public void TreeViewCreated(Report rep)
        {
            try
            {
                if (treeViewRep.Nodes.Count > 0)
                {
                    treeViewRep.Nodes.Clear();
                    // The multi-select list is cleared too, otherwise GetSelectNodes could still
                    // see nodes from the old tree.
                    treeViewRep.SelectedNodes.Clear();
                }
                TreeNodeL root = new TreeNodeL();
                // With a null BBMC the root is never added to the tree, so the data source nodes
                // hung under it below do not appear.
                if (rep.BBMC != null)
                {
                    root.Text = rep.BBMC;
                    treeViewRep.Nodes.Add(root);
                }
                TreeNodeL node = null;
                for (int i = 0; i < rep.DataSources.Count; i++)
                {
                    node = new TreeNodeL();
                    String dataS = rep.DataSources[i].SJYMC;
                    node.Tag = rep.DataSources[i];//把数据源存放到它的tag属性中
                    // A data source with a null SJYMC is not attached to the root, yet its
                    // attribute nodes are still built under this detached node and so stay hidden.
                    if (dataS != null)
                    {
                        node.Report = rep.BBMC; //添加哪个报表
                        node.Text = dataS;
                        // ID carries SJY_ID on data source nodes and, below, on attribute nodes
                        // too, so ModifyToolStrip_Click works from either kind of node.
                        node.ID = rep.DataSources[i].SJY_ID;
                        root.Nodes.Add(node);
                    }
                    for (int j = 0; j < rep.DataSources[i].DsAttributes.Count; j++)
                    {
                        TreeNodeL attis = new TreeNodeL();
                        // Attributes whose SXID is null get no node.
                        if (rep.DataSources[i].DsAttributes[j].SXID != null)
                        {
                            // DataSource is set only on attribute nodes; the click and drag
                            // handlers use it to find an attribute's data source, and
                            // treeViewRep_KeyDown treats a null value as a non-attribute node.
                            attis.DataSource = rep.DataSources[i].SJYMC;
                            attis.ID = rep.DataSources[i].SJY_ID;
                            attis.Text = rep.DataSources[i].DsAttributes[j].MC;
                            attis.Tag = rep.DataSources[i].DsAttributes[j];
                            node.Nodes.Add(attis);
                            
                        }
                    }
                }
                treeViewRep.ExpandAll();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        #endregion
        #region 添加数据源
        /// <summary>
        /// Serves both the toolbar button and the context menu item. The tree must already hold
        /// nodes; new data sources are merged into Rep by SJY_ID, duplicates are reported by name
        /// and count, and the tree is rebuilt.
        /// </summary>
        public void toolStripAddButton_Click_1(object sender, EventArgs e)
        {
            try
            {
                if (treeViewRep.Nodes.Count == 0)
                {
                    MessageBox.Show("请确定是否有报表名称!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
                // If a selector already exists and reports Created it is only shown again, and
                // this call adds nothing; otherwise a new one runs modally and its selection is
                // merged on OK.
                if (vDateSourceSelector != null && vDateSourceSelector.Created)
                {
                    vDateSourceSelector.Show();
                }
                else
                {
                    vDateSourceSelector = new DateSourceSelector();
                    if (vDateSourceSelector.ShowDialog() == DialogResult.OK)
                    {
                        List<DataSource> list = new List<DataSource>();
                        list = vDateSourceSelector.vSelectedDataSource;
                        if (list == null)
                        {
                            MessageBox.Show("不能添加空数据源!", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            return;
                        }
                        // With no report yet, a new one is made and every selected data source is
                        // added without a duplicate check.
                        if (Rep == null)
                        {
                            Rep = new Report();

                            for (int i = 0; i < list.Count; i++)
                            {
                                Rep.DataSources.Add(list[i]);
                            }
                            MessageBox.Show("成功添加数据源", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            TreeViewCreated(Rep);
                            treeViewRep.ExpandAll();
                        }
                        else
                        {
                            // tz flags that at least one duplicate was found, sjyname gathers
                            // their names and k counts them.
                            bool tz = false;
                            string[] sjyname = new string[Rep.DataSources.Count];
                            int k = 0;//记录相同数据源的个数
                            // Each candidate is compared by SJY_ID with the report's data sources,
                            // including ones added earlier in this loop, so two equal ids in one
                            // selection count the second as a duplicate.
                            for (int i = 0; i < list.Count; i++)
                            {
                                bool same = false;
                                for (int j = 0; j < Rep.DataSources.Count; j++)
                                {
                                    if (list[i].SJY_ID == Rep.DataSources[j].SJY_ID)
                                    {
                                        sjyname[k] = list[i].SJYMC.ToString();
                                        // Removing the match shifts the next item into slot i; the
                                        // i-- below makes the loop's i++ land on it again.
                                        // Example: list [A, B, C] with B already present: A is
                                        // added at i=0, B is removed at i=1, i becomes 0 then 1,
                                        // and C is checked and added.
                                        list.RemoveAt(i);
                                        tz = true;
                                        k++;
                                        same = true;
                                        break;
                                    }
                                }
                                if (same)
                                {
                                    i--;
                                    continue;
                                }
                                Rep.DataSources.Add(list[i]);
                            }
                            // Any duplicate switches the success message to the OpenReport dialog,
                            // which gets the names joined by CRLF and their count.
                            if (tz)
                            {
                                string name="";//记录相同数据源的名称
                                foreach (var item in sjyname)
                                {
                                    if (item != null)
                                       name+=item+"\r\n";
                                }
                                OpenReport o=new OpenReport(name,k);
                                o.ShowDialog();
                            }
                            else
                            {
                                DevExpress.XtraEditors.XtraMessageBox.Show("成功添加数据源", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            }
                            // New data sources appear in the tree only through this rebuild.
                            TreeViewCreated(Rep);
                            treeViewRep.ExpandAll();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        #endregion
        #region 删除数据源
        /// <summary>
        /// Serves both the toolbar button and the context menu item. The selected node's text is
        /// compared with each data source's SJYMC, and the first data source with that name is
        /// removed from the report before the tree is rebuilt; a node whose text matches no SJYMC
        /// removes nothing.
        /// </summary>
        public void toolStripDeleteButton_Click_1(object sender, EventArgs e)
        {
            try
            {
                if (treeViewRep.SelectedNode == null)
                {
                    MessageBox.Show("请先选择要删除的数据源!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
                if (treeViewRep.SelectedNode.Text == Rep.BBMC)
                {
                    MessageBox.Show("不能删除报表,请选择要删除的数据源!", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                for (int i = 0; i < Rep.DataSources.Count; i++)
                {
                    if (treeViewRep.Nodes.Count == 0)
                    {
                        return;
                    }
                    if (treeViewRep.SelectedNode.Text.ToString() == Rep.DataSources[i].SJYMC)
                    {

                        rep.DataSources.Remove(Rep.DataSources[i]);
                        TreeViewCreated(Rep);
                        return;
                    }
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        #endregion
        #region 单击 树形目录 设置属性编辑对象
        /// <summary>
        /// NodeMouseClick also fires for the right button, so selecting the node here makes the
        /// context menu's delete, modify and copy act on the clicked node. The root opens the
        /// report in the editor with CellEditReport; other nodes only set DtSource and DsAttribute
        /// without opening an editor.
        /// </summary>
        private void treeViewRep_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            selclttext = e.Node.Text;
            treeViewRep.SelectedNode = e.Node;
            // Every node in this tree is built as a TreeNodeL by TreeViewCreated, so the cast
            // holds.
            TreeNodeL nodes = (TreeNodeL)e.Node;
            try
            {
                if (nodes == null) return;
                if (nodes.Text == Rep.BBMC)
                {
                    vAttributeEditor.Rep = Rep;
                    vAttributeEditor.CellEditReport(vAttributeEditor.Rep);
                    return;
                }
                for (int i = 0; i < Rep.DataSources.Count; i++)
                {
                    if (nodes.Text == Rep.DataSources[i].SJYMC)
                    {
                        vAttributeEditor.Rep = Rep;
                        vAttributeEditor.DtSource = Rep.DataSources[i];

                        break;
                    }
                }
                // Only attribute nodes carry a DataSource, so this loop finds the attribute's data
                // source and then the attribute by its MC.
                for (int i = 0; i < Rep.DataSources.Count; i++)
                {
                    if (nodes.DataSource == Rep.DataSources[i].SJYMC)
                    {
                        vAttributeEditor.Rep = Rep;
                        vAttributeEditor.DtSource = Rep.DataSources[i];
                        for (int ji = 0; ji < Rep.DataSources[i].DsAttributes.Count; ji++)
                        {

                            if (nodes.Text == Rep.DataSources[i].DsAttributes[ji].MC)
                            {
                                vAttributeEditor.DsAttribute = Rep.DataSources[i].DsAttributes[ji];
                                break;
                            }
                        }
                        break;
                    }
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        #endregion

        #region 在AttributeEditor中的数据
        /// <summary>
        /// Reads the name of the active chart and hands the first entry of the ribbon's
        /// LstChartAttr with the same Name to the editor. There must be an active chart, since Name
        /// is read straight from the cast result.
        /// </summary>
        public void ShowChartPorpty()
        {
            str = (Globals.ThisAddIn.Application.ActiveWorkbook.ActiveChart as Microsoft.Office.Interop.Excel.Chart).Name;
            foreach (var item in Globals.Ribbons.MyRibbon.LstChartAttr)
            {
                if (item.Name == (Globals.ThisAddIn.Application.ActiveWorkbook.ActiveChart as Microsoft.Office.Interop.Excel.Chart).Name)
                {
                    vAttributeEditor.SetChart(item);
                    break;
                }
            }
        }
        #endregion

        #region 双击
        private void treeViewRep_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {

        }
        #endregion
        #region 拖动 选择属性项 继续细化属性值
        /// <summary>
        /// Works like the click handler but also opens the matching editor view: EditReport for the
        /// root, EditDataSource for a data source and EditDataSourceAttritute for an attribute.
        /// Then the node text is dragged as a string.
        /// </summary>
        private void treeViewRep_ItemDrag(object sender, ItemDragEventArgs e)
        {
            try
            {
                TreeNodeL nodes = (TreeNodeL)e.Item;
                // Selecting the dragged node keeps delete, modify and copy aimed at it.
                treeViewRep.SelectedNode = (TreeNodeL)e.Item;
                // Stored for after the drop: SetDtSocePos marks this node and GetSelectSjy reads
                // its children.
                SelectedNode = nodes;
                if (nodes == null)
                {
                    return;
                }
                // No return after the root case, so both loops below still run for it.
                if (nodes.Text == Rep.BBMC)
                {
                    vAttributeEditor.Rep = Rep;
                    vAttributeEditor.EditReport(vAttributeEditor.Rep);
                }
                int i,j;
                for ( i = 0; i < Rep.DataSources.Count; i++)
                {
                    if (nodes.Text == Rep.DataSources[i].SJYMC)
                    {
                        vAttributeEditor.Rep = Rep;
                        vAttributeEditor.DtSource = Rep.DataSources[i];
                        vAttributeEditor.EditDataSource(vAttributeEditor.DtSource);

                        break;
                    }
                }
                for ( i = 0; i < Rep.DataSources.Count; i++)
                {
                    // k and j hold the data source and attribute positions passed to the editor.
                    // Example: attribute 2 of data source 1 passes k=1, j=2; with no name match
                    // both stay 0 and DsAttribute keeps its earlier value.
                    int k = 0;
                    j = 0;
                    if (nodes.DataSource == Rep.DataSources[i].SJYMC)
                    {
                        vAttributeEditor.Rep = Rep;
                        vAttributeEditor.DtSource = Rep.DataSources[i];
                        for (int ji = 0; ji < Rep.DataSources[i].DsAttributes.Count; ji++)
                        {

                            if (nodes.Text == Rep.DataSources[i].DsAttributes[ji].MC)
                            {
                                k = i;
                                j = ji;
                                vAttributeEditor.DsAttribute = Rep.DataSources[i].DsAttributes[ji];
                                break;
                            }
                        }
                        vAttributeEditor.EditDataSourceAttritute(vAttributeEditor.DtSource, vAttributeEditor.DsAttribute, k, j, 0);
                        break;
                    }
                }

                //DragDropEffects 效果
                //DragDropEffects.All 拖动操作应复制、移除并滚动数据。
                //DragDropEffects.Copy 数据应被复制到拖放目标中。
                //DragDropEffects.Link 数据从拖動源拖至放置目标时，放置目标将被链接。
                //DragDropEffects.Move 数据应被移至拖放目标中(从拖动源中移除) 。
                //DragDropEffects.None 目标不可放置。
                //DragDropEffects.Scroll 在拖放目标中卷动或正在进行卷动。
                string item = ((TreeNode)e.Item).Text.ToString();
                // The data is the node text with the Move effect; the call returns only when the
                // drag ends, which is why IsDrap is set after it.
                this.DoDragDrop(item, DragDropEffects.Move);
                IsDrap = true;
            }
            catch (Exception ex)
            {

                MessageBox.Show(ex.Message);
            }
        }
        #endregion

        #region 设置数据源的位置
        /// <summary>
        /// Writes the add-in's sRow and sCol into the current attribute as KSHH, DYLH and a WeiZhi
        /// object, shows the cell in property grid item 1 as the ExcelColumnConvert result of the
        /// column followed by the row number, and marks SelectedNode as placed.
        /// vAttributeEditor.DsAttribute and SelectedNode must be set by an earlier drag.
        /// </summary>
        public void SetDtSocePos()
        {
            vAttributeEditor.DsAttribute.KSHH = Globals.ThisAddIn.sRow;
            vAttributeEditor.DsAttribute.DYLH = Globals.ThisAddIn.sCol;

            DataSourceAttribute.CalssWeiZhi w = new DataSourceAttribute.CalssWeiZhi();
            w.hang = Globals.ThisAddIn.sRow;
            w.lie = Globals.ThisAddIn.sCol;
            vAttributeEditor.DsAttribute.WeiZhi = w;
            vAttributeEditor.propertyGridExRep.Item[1].DisplayMember = GongNengHanshu.ExcelColumnConvert(w.lie) + w.hang.ToString();
            vAttributeEditor.propertyGridExRep.Item[1].Value = GongNengHanshu.ExcelColumnConvert(w.lie) + w.hang.ToString();

            vAttributeEditor.propertyGridExRep.Refresh();
            // Icon 1 marks a node whose attribute has a cell; ClearSeted sets it back to 0.
            SelectedNode.ImageIndex = 1;
            SelectedNode.SelectedImageIndex = 1;


            // Stored as "row,col", for example row 3 and column 2 gives "3,2", the exact key
            // ClearSeted compares against.
            SelectedNode.WeiZhi = Globals.ThisAddIn.sRow+","+Globals.ThisAddIn.sCol;//记录数据源的位置 用来在指定删除之前的位置

        }
        #endregion

        #region 取消之前的数据源位置
        /// <summary>
        /// id must have the "row,col" form written by SetDtSocePos; each top-level node and all its
        /// descendants are searched.
        /// </summary>
        public void ClearSeted(String id)
        {
            foreach (TreeNodeL item in treeViewRep.Nodes)
            {

                RcsFindNodes(item, id);
              
            }
        }

        /// <summary>
        /// Depth-first walk. Every node whose WeiZhi equals id gets icon 0, and within that node's
        /// data source the first attribute whose WeiZhi row and column equal the parsed numbers
        /// loses its position: WeiZhi null, KSHH and DYLH 0. The node keeps its own WeiZhi text.
        /// </summary>
        private void RcsFindNodes(TreeNodeL tn, String id)
        {
            foreach (TreeNodeL val in tn.Nodes)
            {
                if (val.WeiZhi != null)
                {
                    if (val.WeiZhi == id)
                    {
                        //设置当前节点的图标
                        val.SelectedImageIndex = 0;
                        val.ImageIndex = 0;
                        string[] str = new string[2];
                        // Convert.ToInt32 parses both parts; an id without a comma has no second
                        // part to read.
                        str = id.Split(',');

                        bool cleared = false;
                        // cleared stops the search after the first attribute reset across all data
                        // sources.
                        for (int i = 0; i < Rep.DataSources.Count && !cleared; i++)
                        {
                            if (Rep.DataSources[i].SJYMC == val.DataSource)
                            {
                                for (int j = 0; j < Rep.DataSources[i].DsAttributes.Count; j++)
                                {
                                    if (Rep.DataSources[i].DsAttributes[j].WeiZhi != null && Convert.ToInt32(str[0]) == Rep.DataSources[i].DsAttributes[j].WeiZhi.hang && Convert.ToInt32(str[1]) == Rep.DataSources[i].DsAttributes[j].WeiZhi.lie)
                                    {
                                        Rep.DataSources[i].DsAttributes[j].WeiZhi = null;
                                        Rep.DataSources[i].DsAttributes[j].KSHH = 0;
                                        Rep.DataSources[i].DsAttributes[j].DYLH = 0;


                                        cleared = true;
                                        break;
                                    }
                                }
                            }
                        }


                    }
                }
                // The walk goes on into children whether or not this node matched.
                RcsFindNodes(val, id);
            }
        }
        #endregion

        #region 复合属性模式 获取对应数据源的所有属性
        /// <summary>
        /// 复合属性模式 获取对应数据源的所有属性
        /// </summary>
        /// <param name="name">数据源</param>
        /// <returns>对应的属性和属性ID</returns>
        public Dictionary<TreeNodeL, string> GetSelectSjy(string name)
        {
            // For the data source named name, maps each child of SelectedNode whose text equals an
            // attribute's MC to SJY_ID, a dot and the SXID; for example SJY_ID "10" and SXID "3"
            // give "10.3". Dictionary.Add throws if one child node matches twice, such as two
            // attributes sharing an MC.
            Dictionary<TreeNodeL, string> dicSj = new Dictionary<TreeNodeL, string>();

            for (int i = 0; i < Rep.DataSources.Count; i++)
			{
                if (name == Rep.DataSources[i].SJYMC)
                {
                    foreach (TreeNodeL tn in SelectedNode.Nodes)
                    {
                        for (int j = 0; j < Rep.DataSources[i].DsAttributes.Count; j++)
                        {
                            if (tn.Text == Rep.DataSources[i].DsAttributes[j].MC)
                            {
                                string id = Rep.DataSources[i].SJY_ID + ".";
                                dicSj.Add(tn, id+Rep.DataSources[i].DsAttributes[j].SXID);
                            }
                        }
                    }
                }
			}
            return dicSj;
        }
        #endregion

        #region 复合属性模式  获取属性模式下之前选中的属性
        /// <summary>
        /// 复合属性模式  获取属性模式下之前选中的属性
        /// </summary>
        /// <returns>之前选中的属性名称和属性ID</returns>
        public Dictionary<TreeNodeL, string> GetSelectNodes()
        {
            // Same "SJY_ID.SXID" form as GetSelectSjy, but taken from the multi-selected nodes and
            // vAttributeEditor.DtSource, which a previous click or drag must have set. Nodes are
            // matched by text only, so a selected node from another data source with an equal
            // attribute name is included.
            Dictionary<TreeNodeL, string> dicSj = new Dictionary<TreeNodeL, string>();

            var items = treeViewRep.SelectedNodes;
            string id = vAttributeEditor.DtSource.SJY_ID + ".";

            for (int i = 0; i < items.Count; i++)
            {
                for (int j = 0; j < vAttributeEditor.DtSource.DsAttributes.Count; j++)
                {
                    if (((TreeNodeL)items[i]).Text == vAttributeEditor.DtSource.DsAttributes[j].MC)
                    {

                        dicSj.Add(((TreeNodeL)items[i]), id+vAttributeEditor.DtSource.DsAttributes[j].SXID);
                    }
                }
            }

            return dicSj;
        }
        #endregion

        #region 调取自定义数据源集
        private void CustomStripButton_Click(object sender, EventArgs e)
        {
            // The connection's IP, Service and Port are copied into Model.DataAccess.DC before the
            // editor is created and asked for a data source id.
            LoadDataSource vLoadDataSource;
            Connection vcon;
            vLoadDataSource = new LoadDataSource();
            vcon = new Connection();
            vcon.SetCon();
            Model.DataAccess.DC.ip=vcon.IP;
            Model.DataAccess.DC.serviceName=vcon.Service;
            Model.DataAccess.DC.port = vcon.Port;
            DataSourcesEditor vEditor = new DataSourcesEditor();

            String datasourceId = vEditor.loadDataSource();
               DataSource sjy = vLoadDataSource.GetCustomSjy(vcon.IP, vcon.Service, vcon.Port, vcon.Xtid,datasourceId);
                 // The loaded data source is added only if it is non-null and no data source in
                 // the report already has that SJY_ID; otherwise nothing changes and no message is
                 // shown.
                 if (sjy != null)
                   {
                    DataSource sjyt = Rep.DataSources.Find(da => da.SJY_ID == datasourceId);
                    if (sjyt == null)
                     {
                       rep.DataSources.Add(sjy);
                       TreeViewCreated(Rep);
                    }
                    }
        }
        #endregion
        #region 修改已存在的数据源
        /// <summary>
        /// Serves both the toolbar button and the context menu item. The root node has no ID and
        /// returns early. After the editor runs, the old data source is removed and a fresh copy is
        /// loaded with the add-in's connection values and appended, so the edited data source moves
        /// to the end of the tree.
        /// </summary>
        private void ModifyToolStrip_Click(object sender, EventArgs e)
        {
            if (treeViewRep.SelectedNode != null)
            {
                DataSourcesEditor editor = new DataSourcesEditor();
                String sjyid = (treeViewRep.SelectedNode as TreeNodeL).ID;
                if (string.IsNullOrEmpty(sjyid))
                {
                    return;
                }
                edit = editor.EditSingelDataSource(sjyid);
                DataSource originaS = Rep.DataSources.Find(ds => ds.SJY_ID == sjyid);
                Rep.DataSources.Remove(originaS);

                LoadDataSource lds = new LoadDataSource();


                DataSource DataSource1 = lds.GetCustomSjy(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, Globals.ThisAddIn.XTID, sjyid);
                Rep.DataSources.Add(DataSource1);

                TreeViewCreated(rep);
            }
        }
        #endregion


        private string edit;


        /// <summary>
        /// 控件树形结构
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TvCompoent_ItemDrag(object sender, ItemDragEventArgs e)
        {
            // Set before DoDragDrop so the flag is already true when the drop target reacts.
            IsDrapCompoent = true;
            SelectedNode = (TreeNodeCompt)e.Item;
            string item = ((TreeNodeCompt)e.Item).Text.ToString();
            this.DoDragDrop(item, DragDropEffects.Move);
        }

        /// <summary>
        /// Copies the selected node's text, whether report, data source or attribute name, to the
        /// clipboard.
        /// </summary>
        private void 复制字段名ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (treeViewRep.SelectedNode != null)
            {
                Clipboard.Clear();
                Clipboard.SetDataObject(treeViewRep.SelectedNode.Text);
            }
        }

        /// <summary>
        /// 删除数据源
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void treeViewRep_KeyDown(object sender, KeyEventArgs e)
        {
            // Delete key on a selected node without a DataSource, which excludes attribute nodes.
            // The prompt defaults to No via Button2; on Yes the first data source whose SJYMC
            // equals the node text is removed from the report and the node is removed in place
            // without a rebuild, so other nodes keep their WeiZhi and icons.
            if (e.KeyCode == Keys.Delete && treeViewRep.SelectedNode != null && (treeViewRep.SelectedNode as TreeNodeL).DataSource == null)
            {
                DialogResult dr = XtraMessageBox.Show("确定要删除该数据源吗？", "提示信息", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2);
                if (dr == DialogResult.Yes)
                {
                    DataSource das = rep.DataSources.Find(d => d.SJYMC == treeViewRep.SelectedNode.Text);
                    rep.DataSources.Remove(das);
                    treeViewRep.SelectedNode.Remove();
                }
            }
        }

        /// <summary>
        /// 数据源树节点
        /// </summary>
        public class TreeNodeL : TreeNode
        {
            /// <summary>
            /// Report is set on data source nodes, DataSource only on attribute nodes, ID on both,
            /// and WeiZhi holds the "row,col" text written by SetDtSocePos.
            /// </summary>
            public string Report;
            public string DataSource;
            public string ID;
            public string WeiZhi;

            public TreeNodeL()
            {
            }
        }

    }
}
