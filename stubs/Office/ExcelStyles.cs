// Stands in for the picture members of Excel's object model (Microsoft.Office.Interop.Excel) that the styles and
// images panel of the VB Excel add-in (005_ExcelAddIn/src/ExcelAddIn/UserControl1*.vb) calls: Worksheet.Pictures().Insert,
// Picture.Cut, Worksheet.Paste (the pasted picture becomes the Selection), the picture's ShapeRange, and Workbook.Save
// of a workbook whose extension is not a workbook's (the add-in's .xlam templates). Not Excel: a picture is a ClosedXML
// picture of the sheet.
using System.IO;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    public partial class Application
    {
        // The picture that Picture.Cut took, waiting for Worksheet.Paste: its file bytes and its size in pixels.
        internal byte[] cutPicture;
        internal int cutWidth, cutHeight;
        // The pasted picture (or a comment's box that was selected) is the Selection until a range is selected.
        internal object selectedShape;
        internal Range shapeOver;

        private object SelectedShape() { return selectedShape != null && shapeOver == selection ? selectedShape : null; }
    }

    public partial class Worksheet
    {
        public Pictures Pictures(object Index = null) { return new Pictures(this); }

        /// <summary>Pastes the cut picture at its own size at Destination (or the active cell) and selects it.</summary>
        public void Paste(object Destination = null, object Link = null)
        {
            Application app = Application;
            if (app.cutPicture == null) throw new COMException("Paste method of Worksheet class failed", unchecked((int)0x800A03EC));
            Range at = Destination as Range ?? app.ActiveCell;
            var pic = Sheet.AddPicture(new MemoryStream(app.cutPicture)).MoveTo(at.Area.FirstCell()).WithSize(app.cutWidth, app.cutHeight);
            app.selectedShape = new Shape(this, pic);
            app.shapeOver = app.Selection as Range;
        }
    }

    public partial class Pictures
    {
        private readonly Worksheet sheet;
        internal Pictures(Worksheet sheet) { this.sheet = sheet; }

        /// <summary>Places the picture file at its own size at the active cell.</summary>
        public Shape Insert(string Filename, object Converter = null)
        {
            var pic = sheet.Sheet.AddPicture(new MemoryStream(File.ReadAllBytes(Filename))).MoveTo(sheet.Application.ActiveCell.Area.FirstCell());
            return new Shape(sheet, pic);
        }
    }

    public partial class Shape
    {
        public Shape ShapeRange { get { return this; } }

        /// <summary>Takes the picture off the sheet for Worksheet.Paste.</summary>
        public void Cut()
        {
            Application app = sheet.Application;
            app.cutPicture = Picture.ImageStream.ToArray();
            app.cutWidth = Picture.Width;
            app.cutHeight = Picture.Height;
            Picture.Delete();
        }
    }

    public partial class Workbook
    {
        /// <summary>Excel saves a workbook whatever its extension; ClosedXML writes the other extensions through a stream.</summary>
        private void SaveBook()
        {
            if (Workbooks.ByName(FullName)) { Book.Save(); return; }
            using (var s = new MemoryStream())
            {
                Book.SaveAs(s);
                File.WriteAllBytes(FullName, s.ToArray());
            }
        }
    }
}
