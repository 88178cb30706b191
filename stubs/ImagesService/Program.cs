// Stands in for the image gallery web service of ImagesWin: starts Server (see Server.cs).
// ImagesService [PREFIX [DATA]]: PREFIX defaults to http://127.0.0.1:8712/, DATA to the data folder beside it.
using System;
using System.IO;
using System.Threading;

namespace ImagesService
{
    static class Program
    {
        static void Main(string[] args)
        {
            var prefix = args.Length > 0 ? args[0] : "http://127.0.0.1:8712/";
            var data = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data");
            using (new Server(prefix, data))
            {
                Console.WriteLine("ImagesService listening on " + prefix);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
