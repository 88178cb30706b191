// Stands in for how Excel's Workbooks.Open (Microsoft.Office.Interop.Excel) takes the name of the file to open, as the
// SIT ribbon of the VB Excel add-in (005_ExcelAddIn/src/ExcelAddIn/Ribbon3.vb, m_utils.OpenXlFile) hands it over:
// a path built from the add-in's CodeBase ("file:\dir\SIT.OCX" under Windows, "file:/dir\SIT.OCX" under Mono) and a
// workbook whose extension is not a workbook's (.OCX). Not Excel.
using System;
using System.IO;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public partial class Workbooks
    {
        /// <summary>The local path a file: URI names, as Excel opens it; any other name as it is (its "\" as "/" where that separates folders).</summary>
        private static string LocalPath(string name)
        {
            if (!name.StartsWith("file:", StringComparison.OrdinalIgnoreCase)) return Path.DirectorySeparatorChar == '/' ? name.Replace('\\', '/') : name;
            string p = name.Substring(5).Replace('\\', '/').TrimStart('/');
            return Path.DirectorySeparatorChar == '/' ? "/" + p : p;
        }

        /// <summary>True for the extensions ClosedXML reads and writes by the file's name.</summary>
        internal static bool ByName(string full)
        {
            switch (Path.GetExtension(full).ToLowerInvariant())
            {
                case ".xlsx": case ".xlsm": case ".xltx": case ".xltm":
                    return true;
            }
            return false;
        }

        /// <summary>Excel reads a workbook by its content whatever its extension; ClosedXML reads other extensions from a stream.</summary>
        private static XLWorkbook Load(string full)
        {
            if (ByName(full)) return new XLWorkbook(full);
            // ClosedXML saves a workbook read from a stream on top of that stream: it stays open in memory.
            return new XLWorkbook(new MemoryStream(File.ReadAllBytes(full)));
        }
    }
}
