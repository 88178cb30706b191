/*
 * Extends TreeView with a list of selected nodes shown by painting node colours, since the base
 * control highlights only its one SelectedNode. Each AfterSelect resets the colours of the current
 * list, updates the list by the Ctrl rule, then repaints it.
 */
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    /// <summary>
    /// 可多选的树：按住Ctrl单击加选或取消，单击只选一个；所选节点在SelectedNodes中
    /// </summary>
    public class MultiSelectTreeView : TreeView
    {
        private ArrayList selectedNodes = new ArrayList();

        public ArrayList SelectedNodes
        {
            get { return selectedNodes; }
            set
            {
                // Old nodes lose their highlight before the list is replaced; null is taken as an
                // empty list.
                ClearMarks();
                selectedNodes = value ?? new ArrayList();
                MarkSelected();
            }
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            if (e.Node == null)
            {
                return;
            }
            // Resetting before the change lets a node removed by Ctrl-click lose its highlight.
            ClearMarks();
            // With Ctrl held, the clicked node is toggled in or out of the list. Otherwise the
            // list becomes just that node.
            if ((ModifierKeys & Keys.Control) == Keys.Control)
            {
                if (selectedNodes.Contains(e.Node))
                    selectedNodes.Remove(e.Node);
                else
                    selectedNodes.Add(e.Node);
            }
            else
            {
                selectedNodes.Clear();
                selectedNodes.Add(e.Node);
            }
            MarkSelected();
        }

        private void ClearMarks()
        {
            foreach (TreeNode n in selectedNodes)
            {
                // Nodes get the tree's own colours back, not any colours they had before being
                // selected.
                n.BackColor = BackColor;
                n.ForeColor = ForeColor;
            }
        }

        private void MarkSelected()
        {
            foreach (TreeNode n in selectedNodes)
            {
                n.BackColor = SystemColors.Highlight;
                n.ForeColor = SystemColors.HighlightText;
            }
        }
    }
}
