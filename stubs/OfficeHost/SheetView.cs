// Stand-in for Excel's workbook window: the active sheet as a grid (cell texts, column widths, pictures), the sheet
// tabs below it. Selecting cells sets the selection and raises SheetSelectionChange; typing writes the cell
// (a number, a formula starting with "=", or text). Not Excel.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ClosedXML.Excel;
using Excel = Microsoft.Office.Interop.Excel;

namespace OfficeHost
{
    internal sealed class SheetView : Panel
    {
        private const float Px = 96f / 72f;
        private readonly Excel.Application application;
        private readonly DataGridView grid;
        private readonly ToolStrip tabs;
        private readonly Dictionary<Stream, Image> pictures = new Dictionary<Stream, Image>();
        private bool refreshing;

        public SheetView(Excel.Application application)
        {
            this.application = application;
            grid = new DataGridView
            {
                Dock = DockStyle.Fill,
                VirtualMode = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                RowHeadersWidth = 56,
                SelectionMode = DataGridViewSelectionMode.CellSelect,
                BackgroundColor = Color.White,
            };
            grid.CellValueNeeded += Grid_CellValueNeeded;
            grid.CellValuePushed += Grid_CellValuePushed;
            grid.SelectionChanged += Grid_SelectionChanged;
            grid.Paint += Grid_Paint;
            grid.CellBeginEdit += (s, e) => { if (Sheet.ProtectContents) e.Cancel = true; };
            tabs = new ToolStrip { Dock = DockStyle.Bottom, GripStyle = ToolStripGripStyle.Hidden };
            Controls.Add(grid);
            Controls.Add(tabs);
            application.SheetActivate += sh => Refresh();
        }

        private Excel.Worksheet Sheet { get { return (Excel.Worksheet)application.ActiveSheet; } }

        /// <summary>Reads the active sheet again (its size, widths, tabs and pictures).</summary>
        public override void Refresh()
        {
            if (application.ActiveWorkbook == null)
                return;
            refreshing = true;
            try
            {
                IXLWorksheet ws = Sheet.Sheet;
                IXLCell last = ws.LastCellUsed();
                int rows = Math.Max(100, (last == null ? 0 : last.Address.RowNumber) + 20);
                int cols = Math.Max(26, (last == null ? 0 : last.Address.ColumnNumber) + 5);
                grid.RowCount = 0;
                grid.ColumnCount = cols;
                for (int c = 0; c < cols; c++)
                {
                    grid.Columns[c].HeaderText = XLHelper.GetColumnLetterFromNumber(c + 1);
                    grid.Columns[c].SortMode = DataGridViewColumnSortMode.NotSortable;
                    grid.Columns[c].Width = Math.Max(20, (int)(ws.Column(c + 1).Width * 7 + 5));
                }
                grid.RowCount = rows;
                for (int r = 0; r < rows; r++)
                    grid.Rows[r].HeaderCell.Value = (r + 1).ToString(CultureInfo.InvariantCulture);
                tabs.Items.Clear();
                foreach (Excel.Worksheet sh in application.ActiveWorkbook.Worksheets)
                {
                    Excel.Worksheet target = sh;
                    ToolStripButton tab = new ToolStripButton(sh.Name) { Checked = sh == Sheet };
                    tab.Click += (s, e) => target.Activate();
                    tabs.Items.Add(tab);
                }
            }
            finally
            {
                refreshing = false;
            }
            grid.Invalidate();
            base.Refresh();
        }

        private void Grid_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            e.Value = Sheet.Sheet.Cell(e.RowIndex + 1, e.ColumnIndex + 1).GetFormattedString();
        }

        private void Grid_CellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            Excel.Worksheet sheet = Sheet;
            Excel.Range cell = sheet.Cells[e.RowIndex + 1, e.ColumnIndex + 1];
            string text = Convert.ToString(e.Value) ?? "";
            try
            {
                double number;
                if (text.StartsWith("="))
                    cell.Formula = text;
                else if (double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out number))
                    cell.Value = number;
                else
                    cell.Value = text;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, application.Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            grid.Invalidate();
        }

        private void Grid_SelectionChanged(object sender, EventArgs e)
        {
            if (refreshing || grid.SelectedCells.Count == 0)
                return;
            DataGridViewCell[] cells = grid.SelectedCells.Cast<DataGridViewCell>().ToArray();
            int r1 = cells.Min(c => c.RowIndex) + 1, r2 = cells.Max(c => c.RowIndex) + 1;
            int c1 = cells.Min(c => c.ColumnIndex) + 1, c2 = cells.Max(c => c.ColumnIndex) + 1;
            Excel.Worksheet sheet = Sheet;
            try
            {
                application.RaiseSheetSelectionChange(sheet.Range[sheet.Cells[r1, c1], sheet.Cells[r2, c2]]);
            }
            catch (Exception ex)
            {
                // Excel goes on when an add-in's event handler fails; the error goes to the console
                Console.Error.WriteLine(ex);
            }
            grid.Invalidate();
        }

        private void Grid_Paint(object sender, PaintEventArgs e)
        {
            if (application.ActiveWorkbook == null || grid.ColumnCount == 0)
                return;
            // pictures: positions are from the sheet's top left, the grid shows from its first displayed cell
            int x0 = grid.RowHeadersWidth - grid.HorizontalScrollingOffset;
            int y0 = grid.ColumnHeadersHeight;
            for (int r = 0; r < grid.FirstDisplayedScrollingRowIndex; r++)
                y0 -= grid.Rows[r].Height;
            foreach (Excel.Shape shape in Sheet.Shapes)
            {
                Image image;
                Stream stream = shape.Picture.ImageStream;
                if (!pictures.TryGetValue(stream, out image))
                {
                    stream.Position = 0;
                    image = new Bitmap(Image.FromStream(stream));
                    pictures[stream] = image;
                }
                e.Graphics.DrawImage(image, x0 + shape.Left * Px, y0 + shape.Top * Px, shape.Width * Px, shape.Height * Px);
            }
        }
    }
}
