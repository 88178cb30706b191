// Stand-in for the Office host programs (Word, Excel): OfficeHost excel|word ADDIN.dll [FILE] opens FILE (an .xlsx for
// Excel; for Word a new document, FILE's text if given), loads the add-in (AddInLoader) and shows its window. Not Office.
using System;
using System.IO;
using System.Windows.Forms;

namespace OfficeHost
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length < 2 || (args[0] != "excel" && args[0] != "word"))
            {
                Console.Error.WriteLine("usage: OfficeHost excel|word ADDIN.dll [FILE]");
                return 2;
            }
            Application.EnableVisualStyles();
            string file = args.Length > 2 ? Path.GetFullPath(args[2]) : null;
            HostedAddIn hosted = AddInLoader.Load(args[0], Path.GetFullPath(args[1]), file);
            string title = (args[0] == "word" ? "Word" : "Excel") + " (stand-in) - " + Path.GetFileName(file ?? "") + " - " + Path.GetFileNameWithoutExtension(args[1]);
            Application.Run(new HostForm(hosted, title));
            return 0;
        }
    }
}
