/*
 * Lets the user pick one or more of the data sources listed in Globals.ThisAddIn.DataSource. The
 * constructor builds the grid and buttons in code, then loads each ID through
 * LoadDataSource.GetCustomSjy using the add-in's connection settings. Each source found goes both
 * into vDataSources and into a grid row, so row indexes and list indexes match. On OK, SelectRows
 * fills vSelectedDataSource before the dialog closes.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    /// <summary>
    /// 数据源选择器：列出报表参数里的数据源（从报表服务器取其名称），确定后得到所选数据源
    /// </summary>
    public class DateSourceSelector : DevExpress.XtraEditors.XtraForm
    {
        public DataGridView DSDataGridView = new DataGridView();
        /// <summary>
        /// Null until OK is pressed with at least one row selected. Cancelling leaves it as it was.
        /// </summary>
        public List<DataSource> vSelectedDataSource;
        private readonly List<DataSource> vDataSources = new List<DataSource>();

        public DateSourceSelector()
        {
            Text = "选择数据源";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(360, 300);
            DSDataGridView.SetBounds(8, 8, 344, 248);
            DSDataGridView.ReadOnly = true;
            // Without the blank new-row line, every grid row has a matching entry in vDataSources.
            DSDataGridView.AllowUserToAddRows = false;
            DSDataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            DSDataGridView.RowHeadersVisible = false;
            DSDataGridView.Columns.Add("SJY_ID", "数据源ID");
            DSDataGridView.Columns.Add("SJYMC", "数据源名称");
            DSDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            Button ok = new Button { Text = "确定", Bounds = new Rectangle(196, 264, 75, 26) };
            // The selection is copied before DialogResult is set, so vSelectedDataSource is ready
            // when ShowDialog returns.
            ok.Click += delegate { SelectRows(); DialogResult = DialogResult.OK; };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(277, 264, 75, 26) };
            Controls.AddRange(new Control[] { DSDataGridView, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
            LoadDataSources();
        }

        private void LoadDataSources()
        {
            LoadDataSource loader = new LoadDataSource();
            // IDs are comma separated; blanks are skipped and the rest trimmed, so "a, ,b" loads a
            // and b.
            foreach (string id in Globals.ThisAddIn.DataSource.Split(','))
            {
                if (id.Trim() == "")
                {
                    continue;
                }
                DataSource ds = loader.GetCustomSjy(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, Globals.ThisAddIn.XTID, id.Trim());
                // An ID for which the loader returns null gets no row, which keeps rows and list
                // in step.
                if (ds != null)
                {
                    vDataSources.Add(ds);
                    DSDataGridView.Rows.Add(ds.SJY_ID, ds.SJYMC);
                }
            }
        }

        /// <summary>
        /// 按表格顺序取所选的数据源，一个也没选时为null
        /// </summary>
        private void SelectRows()
        {
            List<DataSource> selected = new List<DataSource>();
            foreach (DataGridViewRow row in DSDataGridView.Rows)
            {
                if (row.Selected)
                {
                    // row.Index works as a list index because rows and vDataSources were filled in
                    // the same order.
                    selected.Add(vDataSources[row.Index]);
                }
            }
            vSelectedDataSource = selected.Count > 0 ? selected : null;
        }
    }
}
