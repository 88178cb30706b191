/*
 * Shows a modal WinForms dialog for picking or viewing a data source by ID. Both public methods go
 * through ShowEditor, which builds the form in code. ShowModel fetches the model XML through
 * DataCommunication using the DC connection fields, then lists its title and fields. When an ID is
 * given, the list is filled once when the dialog opens, and again on each click of 查看. Only the ID
 * text box value leaves the dialog; the listed model is for display only.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DataCommunications;
using Model.DataAccess;

namespace DataObjectManager.DataSourceDesigner
{
    /// <summary>
    /// 数据源选择和查看：按数据源ID从报表服务器（Model.DataAccess.DC）取数据对象模型
    /// </summary>
    public class DataSourcesEditor
    {
        /// <summary>
        /// 选择一个数据源，返回其ID；取消时返回空串
        /// </summary>
        public string loadDataSource()
        {
            // An empty ID leaves the box editable and the list empty. The result is the trimmed
            // box text on OK, or an empty string on cancel.
            return ShowEditor("");
        }

        /// <summary>
        /// 查看一个数据源的模型，返回其ID
        /// </summary>
        public string EditSingelDataSource(string sjyid)
        {
            // The dialog's result is discarded, so the passed ID comes back whether the user
            // presses OK or cancel. With a non-empty ID the box is read-only anyway.
            ShowEditor(sjyid);
            return sjyid;
        }

        private string ShowEditor(string sjyid)
        {
            using (Form form = new Form())
            {
                form.Text = "数据源";
                form.ClientSize = new Size(360, 300);
                form.StartPosition = FormStartPosition.CenterParent;
                TextBox idBox = new TextBox { Bounds = new Rectangle(8, 8, 250, 22), Text = sjyid, ReadOnly = sjyid != "" };
                Button show = new Button { Text = "查看", Bounds = new Rectangle(266, 7, 86, 24) };
                ListBox fields = new ListBox { Bounds = new Rectangle(8, 38, 344, 220) };
                Button ok = new Button { Text = "确定", Bounds = new Rectangle(196, 266, 75, 26), DialogResult = DialogResult.OK };
                Button cancel = new Button { Text = "取消", Bounds = new Rectangle(277, 266, 75, 26), DialogResult = DialogResult.Cancel };
                // Each click reloads the list for whatever ID is currently in the box, trimmed.
                show.Click += delegate { ShowModel(idBox.Text.Trim(), fields); };
                form.Controls.AddRange(new Control[] { idBox, show, fields, ok, cancel });
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                if (sjyid != "")
                {
                    ShowModel(sjyid, fields);
                }
                return form.ShowDialog() == DialogResult.OK ? idBox.Text.Trim() : "";
            }
        }

        private static void ShowModel(string sjyid, ListBox fields)
        {
            // Cleared first so a failed lookup shows only the error line.
            fields.Items.Clear();
            try
            {
                // Connection values come from DC's static fields, so they must be set before the
                // first lookup. The fourth argument is always empty here.
                XElement model = XElement.Parse(DataCommunication.GetInstance().GetDataObjectInputModel(DC.ip, DC.serviceName, DC.port, "", sjyid));
                // The title line comes first. A missing model-info or title element throws, and
                // the catch turns it into the error line.
                fields.Items.Add((string)model.Element("model-info").Element("title"));
                if (model.Element("attributions") != null)
                {
                    // Each field is indented by two spaces and shows SXID then MC: SXID 7 with MC
                    // Name gives "  7  Name".
                    foreach (XElement f in model.Element("attributions").Elements("field"))
                        fields.Items.Add("  " + (string)f.Attribute("SXID") + "  " + (string)f.Attribute("MC"));
                }
            }
            catch (Exception ex)
            {
                fields.Items.Add(ex.Message);
            }
        }
    }
}

namespace DataObjectManager.Utils
{
}

namespace DataObjectManager.ModelManager
{
}
