// Stand-in for Excel's workbook window: the active sheet as a grid (cell texts, column widths, pictures), the sheet
// tabs of its visible sheets below it. Selecting cells sets the selection and raises SheetSelectionChange; typing
// writes the cell (a number, a formula starting with "=", or text). A selection the add-in makes is shown, and column
// widths it sets show once its job returns. Not Excel.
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
        /// <summary>Set while the view changes the grid itself or raises the selection it has, so neither is taken as new.</summary>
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
            // a column edge the user drags sets the column's width on the sheet
            grid.ColumnWidthChanged += (s, e) => { if (!refreshing) Sheet.Sheet.Column(e.Column.Index + 1).Width = (e.Column.Width - 5) / 7.0; };
            tabs = new ToolStrip { Dock = DockStyle.Bottom, GripStyle = ToolStripGripStyle.Hidden };
            Controls.Add(grid);
            Controls.Add(tabs);
            application.SheetActivate += sh => Refresh();
            application.SheetSelectionChange += (sh, target) => ShowSelection(target);
            Application.Idle += (s, e) => ShowWidths();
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
                }
                ShowWidths();
                grid.RowCount = rows;
                for (int r = 0; r < rows; r++)
                    grid.Rows[r].HeaderCell.Value = (r + 1).ToString(CultureInfo.InvariantCulture);
                tabs.Items.Clear();
                foreach (Excel.Worksheet sh in application.ActiveWorkbook.Worksheets)
                {
                    if (sh.Visible != Excel.XlSheetVisibility.xlSheetVisible)
                        continue;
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

        /// <summary>Gives the columns the sheet's widths (also when idle, so that widths a job set show once it returns).</summary>
        private void ShowWidths()
        {
            if (application.ActiveWorkbook == null)
                return;
            IXLWorksheet ws = Sheet.Sheet;
            bool was = refreshing;
            refreshing = true;
            try
            {
                for (int c = 0; c < grid.ColumnCount; c++)
                    grid.Columns[c].Width = Math.Max(20, (int)(ws.Column(c + 1).Width * 7 + 5));
            }
            finally
            {
                refreshing = was;
            }
        }

        /// <summary>Selects in the grid the cells selected on the active sheet, without raising SheetSelectionChange again.</summary>
        private void ShowSelection(Excel.Range target)
        {
            if (refreshing || target.Worksheet != Sheet || target.Row > grid.RowCount || target.Column > grid.ColumnCount)
                return;
            refreshing = true;
            try
            {
                grid.CurrentCell = grid[target.Column - 1, target.Row - 1];
                grid.ClearSelection();
                foreach (string address in target.Address(false, false).Split(','))
                {
                    Excel.Range area = target.Worksheet.Range[address];
                    for (int r = area.Row - 1; r < Math.Min(grid.RowCount, area.Row - 1 + area.Rows.Count); r++)
                        for (int c = area.Column - 1; c < Math.Min(grid.ColumnCount, area.Column - 1 + area.Columns.Count); c++)
                            grid[c, r].Selected = true;
                }
            }
            finally
            {
                refreshing = false;
            }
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
            refreshing = true;
            try
            {
                application.RaiseSheetSelectionChange(sheet.Range[sheet.Cells[r1, c1], sheet.Cells[r2, c2]]);
            }
            catch (Exception ex)
            {
                // Excel goes on when an add-in's event handler fails; the error goes to the console
                Console.Error.WriteLine(ex);
            }
            finally
            {
                refreshing = false;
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
