// Stands in for Excel's links to other workbooks (Microsoft.Office.Interop.Excel: a formula naming another workbook,
// Workbook.LinkSources, BreakLink, ChangeLink, UpdateLink) as the link manager of the VB Excel add-in
// (005_ExcelAddIn/src/ExcelAddIn/usfLinksWizard.vb) calls them. Not Excel: ClosedXML takes no formula naming another
// workbook, so the sheet keeps such a formula's text by cell, and the cell its last value, computed from the cells it
// names in that workbook (the open one of that name, else its file).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public partial class Worksheet
    {
        /// <summary>A reference into another workbook: 'folder[Book.xlsx]Sheet'!A1, or [Book.xlsx]Sheet!A1:B2.</summary>
        internal static readonly Regex BookRef = new Regex(
            @"(?:'(?<dir>[^'\[]*)\[(?<book>[^\]]+)\](?<sheet>[^']+)'|\[(?<book>[^\]]+)\](?<sheet>[\w\.]+))!(?<ref>\$?[A-Za-z]{1,3}\$?\d+(?::\$?[A-Za-z]{1,3}\$?\d+)?)",
            RegexOptions.Compiled);

        /// <summary>The formulas naming another workbook, by cell address ("A1").</summary>
        internal readonly Dictionary<string, string> Externals = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        internal string External(IXLCell c)
        {
            string f;
            return Externals.TryGetValue(c.Address.ToStringRelative(), out f) ? f : null;
        }

        /// <summary>What is written to the cell ends its link; True when it is a formula naming another workbook, now kept.</summary>
        internal bool SetExternal(IXLCell c, object v)
        {
            Externals.Remove(c.Address.ToStringRelative());
            string s = v as string;
            if (s == null || !s.StartsWith("=") || !BookRef.IsMatch(s)) return false;
            Externals[c.Address.ToStringRelative()] = s;
            Compute(c, s);
            return true;
        }

        internal void DropExternals(IXLRange area)
        {
            foreach (var k in Externals.Keys.Where(k => area.Contains(Sheet.Cell(k).AsRange())).ToList()) Externals.Remove(k);
        }

        /// <summary>Computes the formula from the cells it names in the other workbook; when that can't be read, the cell keeps its last value (#REF! if none).</summary>
        internal void Compute(IXLCell c, string formula)
        {
            var opened = new List<XLWorkbook>();
            try
            {
                string expr = BookRef.Replace(formula.Substring(1), m =>
                {
                    var r = Source(m, opened).Worksheet(m.Groups["sheet"].Value).Range(m.Groups["ref"].Value);
                    return r.RowCount() == 1 && r.ColumnCount() == 1 ? Literal(r.FirstCell().Value)
                        : "{" + string.Join(";", r.Rows().Select(row => string.Join(",", row.Cells().Select(x => Literal(x.Value))))) + "}";
                });
                c.Value = Sheet.Evaluate(expr);
            }
            catch (Exception) { if (c.IsEmpty()) c.Value = XLError.CellReference; }
            finally { foreach (var b in opened) b.Dispose(); }
        }

        private XLWorkbook Source(Match m, List<XLWorkbook> opened)
        {
            string book = m.Groups["book"].Value;
            foreach (Workbook w in Application.Workbooks)
                if (string.Equals(w.Name, book, StringComparison.OrdinalIgnoreCase)) return w.Book;
            var b = new XLWorkbook(m.Groups["dir"].Value + book);
            opened.Add(b);
            return b;
        }

        private static string Literal(XLCellValue v)
        {
            switch (v.Type)
            {
                case XLDataType.Blank: return "0";
                case XLDataType.Boolean: return v.GetBoolean() ? "TRUE" : "FALSE";
                case XLDataType.Number: return v.GetNumber().ToString("R", CultureInfo.InvariantCulture);
                case XLDataType.Text: return "\"" + v.GetText().Replace("\"", "\"\"") + "\"";
                case XLDataType.DateTime: return v.GetDateTime().ToOADate().ToString("R", CultureInfo.InvariantCulture);
                case XLDataType.TimeSpan: return v.GetTimeSpan().TotalDays.ToString("R", CultureInfo.InvariantCulture);
            }
            return v.ToString();
        }
    }

    public partial class Range
    {
        private bool Formulaic(IXLCell c) { return c.HasFormula || Worksheet.External(c) != null; }
    }

    public partial class Workbook
    {
        private IEnumerable<Tuple<Worksheet, IXLCell, string>> Links(object Name)
        {
            string file = Name == null || Name is System.Reflection.Missing ? null : System.IO.Path.GetFileName(Convert.ToString(Name));
            return Worksheets.List.SelectMany(s => s.Externals.ToList().Select(e => Tuple.Create(s, s.Sheet.Cell(e.Key), e.Value)))
                .Where(l => file == null || Worksheet.BookRef.Matches(l.Item3).Cast<Match>().Any(m => string.Equals(m.Groups["book"].Value, file, StringComparison.OrdinalIgnoreCase)))
                .ToList();
        }

        /// <summary>The full names of the workbooks the formulas link to (Type 1, xlExcelLinks), or Nothing.</summary>
        public dynamic LinkSources(object Type = null)
        {
            var names = Links(null).SelectMany(l => Worksheet.BookRef.Matches(l.Item3).Cast<Match>())
                .Select(m => m.Groups["dir"].Value != "" ? m.Groups["dir"].Value + m.Groups["book"].Value : LinkName(m.Groups["book"].Value))
                .Distinct(StringComparer.OrdinalIgnoreCase).ToArray();
            if (names.Length == 0) return null;
            var arr = Array.CreateInstance(typeof(object), new[] { names.Length }, new[] { 1 });
            for (int i = 0; i < names.Length; i++) arr.SetValue(names[i], i + 1);
            return arr;
        }

        /// <summary>A link's book: the full name of an open workbook of that name, else as written.</summary>
        private string LinkName(string book)
        {
            foreach (Workbook w in Application.Workbooks)
                if (string.Equals(w.Name, book, StringComparison.OrdinalIgnoreCase)) return w.FullName;
            return book;
        }

        /// <summary>Every formula linking to Name keeps its last value instead.</summary>
        public void BreakLink(string Name, object Type = null)
        {
            foreach (var l in Links(Name)) l.Item1.SetExternal(l.Item2, null);
        }

        /// <summary>Points every link to Name at NewName (a full file name) and computes those formulas again.</summary>
        public void ChangeLink(string Name, string NewName, object Type = null)
        {
            string file = System.IO.Path.GetFileName(Name), to = System.IO.Path.GetFileName(NewName);
            string dir = NewName.Substring(0, NewName.Length - to.Length);
            foreach (var l in Links(Name))
                l.Item1.SetExternal(l.Item2, Worksheet.BookRef.Replace(l.Item3, m => !string.Equals(m.Groups["book"].Value, file, StringComparison.OrdinalIgnoreCase) ? m.Value
                    : "'" + dir + "[" + to + "]" + m.Groups["sheet"].Value + "'!" + m.Groups["ref"].Value));
        }

        /// <summary>Computes again the formulas that link to Name (all links without one).</summary>
        public void UpdateLink(object Name = null, object Type = null)
        {
            foreach (var l in Links(Name)) l.Item1.Compute(l.Item2, l.Item3);
        }
    }
}
