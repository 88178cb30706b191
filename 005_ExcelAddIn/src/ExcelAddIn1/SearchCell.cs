/*
 * Walks a rectangle of the active worksheet cell by cell and, for each row, collects the absolute
 * column numbers of the cells that begin a merge area there. A merged block is therefore counted
 * once, at its top-left cell.
 */
using System.Collections;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1
{
    /// <summary>
    /// 查找选中区域里各行实际存在的单元格（合并区域只算其左上角单元格）
    /// </summary>
    public class SearchCell
    {
        /// <summary>
        /// 返回区域每一行上可见单元格的列号（绝对列号）
        /// </summary>
        /// <param name="rows">区域行数</param>
        /// <param name="cols">区域列数</param>
        /// <param name="startRow">区域起始行</param>
        /// <param name="startCol">区域起始列</param>
        /// <param name="inArea">为true时，从区域外开始的合并单元格在区域内的第一格也算作单元格</param>
        public ArrayList[] SetBiaoTouXml(int rows, int cols, int startRow, int startCol, bool inArea)
        {
            Excel.Worksheet sheet = (Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
            ArrayList[] result = new ArrayList[rows];
            for (int r = 0; r < rows; r++)
            {
                result[r] = new ArrayList();
                int hang = startRow + r;
                for (int c = 0; c < cols; c++)
                {
                    int lie = startCol + c;
                    // A cell outside any merge has itself as MergeArea, so it always matches and
                    // is listed.
                    Excel.Range merge = ((Excel.Range)sheet.Cells[hang, lie]).MergeArea;
                    int firstRow = merge.Row;
                    int firstCol = merge.Column;
                    // With inArea, a merge starting above or left of the rectangle is clamped to
                    // its edge. For example, a merge over B1:C3, with the rectangle starting at
                    // row 2, column 2, is reported only as column 2 in row 2.
                    if (inArea)
                    {
                        if (firstRow < startRow) firstRow = startRow;
                        if (firstCol < startCol) firstCol = startCol;
                    }
                    if (firstRow == hang && firstCol == lie)
                    {
                        result[r].Add(lie);
                    }
                }
            }
            return result;
        }
    }
}
