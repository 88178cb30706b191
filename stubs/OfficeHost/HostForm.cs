// Stand-in for the Office host's main window: the add-in's ribbons as a tool strip (a click raises the control's Click),
// the document (Word) or the active sheet (Excel), the visible task panes docked at their side, and for Excel the
// log of macro calls (Application.Run) at the bottom. The user drags the inner edge of the panes' side and the edge
// between two panes on one side; the sizes given stay while the same panes are shown. Closing raises the add-in's Shutdown. Not Office.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Microsoft.Office.Tools;
using Microsoft.Office.Tools.Ribbon;
using Excel = Microsoft.Office.Interop.Excel;
using Word = Microsoft.Office.Interop.Word;

namespace OfficeHost
{
    internal sealed class HostForm : Form
    {
        private readonly HostedAddIn hosted;
        private readonly ToolStrip ribbonStrip = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, ImageScalingSize = new Size(24, 24) };
        private readonly Panel rightPanes = new Panel { Dock = DockStyle.Right, Visible = false };
        private readonly Panel leftPanes = new Panel { Dock = DockStyle.Left, Visible = false };
        private readonly Splitter rightEdge = new Splitter { Dock = DockStyle.Right, Visible = false };
        private readonly Splitter leftEdge = new Splitter { Dock = DockStyle.Left, Visible = false };
        private readonly Control view;
        private readonly Dictionary<ToolStripItem, RibbonControl> controls = new Dictionary<ToolStripItem, RibbonControl>();
        private readonly HashSet<CustomTaskPane> watched = new HashSet<CustomTaskPane>();

        public HostForm(HostedAddIn hosted, string title)
        {
            this.hosted = hosted;
            Text = title;
            Size = new Size(1200, 800);
            ribbonStrip.Dock = DockStyle.Top;

            Word.Application word = hosted.Application as Word.Application;
            Excel.Application excel = hosted.Application as Excel.Application;
            if (word != null)
                view = new WordView(word) { Dock = DockStyle.Fill };
            else
                view = new SheetView(excel) { Dock = DockStyle.Fill };

            Controls.Add(view);
            Controls.Add(rightEdge);
            Controls.Add(rightPanes);
            Controls.Add(leftEdge);
            Controls.Add(leftPanes);
            if (excel != null)
            {
                TextBox log = new TextBox { Dock = DockStyle.Bottom, Height = 90, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical };
                log.Text = string.Join(Environment.NewLine, excel.MacroLog);
                excel.MacroLogged += line => log.AppendText((log.TextLength > 0 ? Environment.NewLine : "") + line);
                Controls.Add(new Label { Dock = DockStyle.Bottom, Text = "マクロ呼び出し (Application.Run)", Height = 18 });
                Controls.Add(log);
            }
            Controls.Add(ribbonStrip);
            BuildRibbons();
            SyncAll();
            Application.Idle += (s, e) => SyncPanes();
        }

        private void BuildRibbons()
        {
            // Tabs and groups are read only once, here, so a tab or group the add-in shows or
            // hides later keeps its first state, whereas Office's ribbon follows such changes; the
            // groups of all visible tabs also share one strip instead of separate tab pages.
            foreach (RibbonBase ribbon in hosted.Ribbons)
                foreach (RibbonTab tab in ribbon.Tabs.Where(t => t.Visible))
                    foreach (RibbonGroup group in tab.Groups.Where(g => g.Visible))
                    {
                        if (ribbonStrip.Items.Count > 0)
                            ribbonStrip.Items.Add(new ToolStripSeparator());
                        ribbonStrip.Items.Add(new ToolStripLabel("[" + (tab.Label ?? tab.Name) + "] " + group.Label) { ForeColor = Color.DimGray });
                        foreach (RibbonControl control in group.Items)
                            ribbonStrip.Items.Add(MakeItem(control, false));
                    }
        }

        private ToolStripItem MakeItem(RibbonControl control, bool inMenu)
        {
            ToolStripItem item;
            List<RibbonControl> children = HostedAddIn.ChildItems(control).ToList();
            if (control is RibbonSeparator)
                return new ToolStripSeparator();
            if (children.Count > 0 || control is RibbonMenu)
            {
                ToolStripDropDownItem drop = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem()
                    : control is RibbonButton ? new ToolStripSplitButton() : (ToolStripDropDownItem)new ToolStripDropDownButton();
                foreach (RibbonControl child in children)
                    drop.DropDownItems.Add(MakeItem(child, true));
                if (drop is ToolStripSplitButton)
                    ((ToolStripSplitButton)drop).ButtonClick += (s, e) => ClickControl(control);
                item = drop;
            }
            else if (inMenu)
            {
                item = new ToolStripMenuItem();
                item.Click += (s, e) => ClickControl(control);
            }
            else
            {
                item = new ToolStripButton();
                item.Click += (s, e) => ClickControl(control);
            }
            item.TextImageRelation = TextImageRelation.ImageBeforeText;
            item.ImageScaling = ToolStripItemImageScaling.SizeToFit;
            controls[item] = control;
            return item;
        }

        private void ClickControl(RibbonControl control)
        {
            try
            {
                control.PerformClick();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.ToString(), "アドインのエラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            // Labels, images, enabled and checked states are copied to the strip only here and at
            // start, so changes the add-in makes to ribbon controls from other events show only
            // after the next click, whereas Office shows them as they are made.
            SyncAll();
        }

        /// <summary>Shows the controls' current label, image, state; the panes; the document.</summary>
        private void SyncAll()
        {
            foreach (KeyValuePair<ToolStripItem, RibbonControl> pair in controls)
            {
                ToolStripItem item = pair.Key;
                RibbonControl control = pair.Value;
                item.Text = control.Label;
                item.Visible = control.Visible;
                item.Enabled = control.Enabled;
                item.ToolTipText = control.ScreenTip;
                Image image = control.GetType().GetProperty("Image") == null ? null : control.GetType().GetProperty("Image").GetValue(control) as Image;
                object showImage = control.GetType().GetProperty("ShowImage") == null ? null : control.GetType().GetProperty("ShowImage").GetValue(control);
                item.Image = showImage is bool && (bool)showImage ? image : null;
                item.DisplayStyle = item.Image != null ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Text;
                object isChecked = control.GetType().GetProperty("Checked") == null ? null : control.GetType().GetProperty("Checked").GetValue(control);
                if (item is ToolStripButton)
                    ((ToolStripButton)item).Checked = isChecked is bool && (bool)isChecked;
                else if (item is ToolStripMenuItem)
                    ((ToolStripMenuItem)item).Checked = isChecked is bool && (bool)isChecked;
            }
            SyncPanes();
            view.Refresh();
        }

        /// <summary>Docks the visible task panes at their side.</summary>
        private void SyncPanes()
        {
            List<CustomTaskPane> panes = hosted.TaskPanes.ToList();
            bool changed = false;
            foreach (CustomTaskPane pane in panes.Where(p => !watched.Contains(p)))
            {
                watched.Add(pane);
                pane.VisibleChanged += (s, e) => LayoutPanes(hosted.TaskPanes.ToList());
                pane.DockPositionChanged += (s, e) => LayoutPanes(hosted.TaskPanes.ToList());
                changed = true;
            }
            if (changed)
                LayoutPanes(panes);
        }

        private void LayoutPanes(List<CustomTaskPane> panes)
        {
            // Panes docked at the top, at the bottom or floating are all stacked on the right
            // here, whereas Office puts them at the top, at the bottom or in a window of their
            // own.
            Place(rightPanes, rightEdge, panes.Where(p => p.Visible && p.DockPosition != MsoCTPDockPosition.msoCTPDockPositionLeft).ToList());
            Place(leftPanes, leftEdge, panes.Where(p => p.Visible && p.DockPosition == MsoCTPDockPosition.msoCTPDockPositionLeft).ToList());
        }

        /// <summary>Stacks the panes on their side, the last filling what the others leave, a splitter below each of the others.</summary>
        private static void Place(Panel side, Splitter edge, List<CustomTaskPane> panes)
        {
            List<CustomTaskPane> shown = side.Tag as List<CustomTaskPane>;
            if (shown != null && shown.SequenceEqual(panes))
                return;
            side.Tag = panes;
            side.SuspendLayout();
            side.Controls.Clear();
            foreach (CustomTaskPane pane in Enumerable.Reverse(panes))
            {
                bool last = pane == panes[panes.Count - 1];
                if (!last)
                    side.Controls.Add(new Splitter { Dock = DockStyle.Top });
                Panel frame = new Panel { Dock = last ? DockStyle.Fill : DockStyle.Top, Height = Math.Max(pane.Height, 200) };
                pane.Control.Dock = DockStyle.Fill;
                frame.Controls.Add(pane.Control);
                frame.Controls.Add(new Label { Text = pane.Title, Dock = DockStyle.Top, Height = 20, BackColor = SystemColors.ControlDark });
                side.Controls.Add(frame);
            }
            side.Width = panes.Count == 0 ? 0 : Math.Max(220, panes.Max(p => p.Width));
            side.Visible = edge.Visible = panes.Count > 0;
            side.ResumeLayout(true);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            try
            {
                hosted.Shutdown();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "アドインのエラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            base.OnFormClosed(e);
        }
    }
}
