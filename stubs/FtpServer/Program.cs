// Stand-in for the FTP server of the report designer add-in (its workbook templates, FtpWebRequest's calls):
// one user, passive mode only, files and folders of one root folder.
//   FtpServer PORT ROOTDIR USER PASSWORD      listens on 127.0.0.1:PORT
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace FtpServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 4)
            {
                Console.Error.WriteLine("usage: FtpServer PORT ROOTDIR USER PASSWORD");
                return 2;
            }
            string root = Path.GetFullPath(args[1]);
            Directory.CreateDirectory(root);
            TcpListener listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            listener.Start();
            Console.WriteLine("ftp server on 127.0.0.1:" + args[0] + ", files in " + root);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                Session session = new Session(client, root, args[2], args[3]);
                new Thread(session.Run) { IsBackground = true }.Start();
            }
        }
    }

    public class Session
    {
        private readonly TcpClient client;
        private readonly string root;
        private readonly string user;
        private readonly string password;
        private StreamReader reader;
        private StreamWriter writer;
        private string cwd = "/";
        private string givenUser;
        private bool loggedIn;
        private TcpListener passive;

        public Session(TcpClient client, string root, string user, string password)
        {
            this.client = client;
            this.root = root;
            this.user = user;
            this.password = password;
        }

        public void Run()
        {
            try
            {
                using (client)
                {
                    NetworkStream stream = client.GetStream();
                    reader = new StreamReader(stream, Encoding.UTF8);
                    writer = new StreamWriter(stream, new UTF8Encoding(false)) { AutoFlush = true, NewLine = "\r\n" };
                    Reply(220, "report designer ftp stand-in");
                    string line;
                    while ((line = reader.ReadLine()) != null)
                    {
                        int space = line.IndexOf(' ');
                        string cmd = (space < 0 ? line : line.Substring(0, space)).ToUpperInvariant();
                        string arg = space < 0 ? "" : line.Substring(space + 1);
                        Console.WriteLine(cmd == "PASS" ? "PASS ***" : line);
                        if (!Command(cmd, arg))
                            break;
                    }
                }
            }
            catch (IOException)
            {
            }
            finally
            {
                if (passive != null) passive.Stop();
            }
        }

        private void Reply(int code, string text)
        {
            writer.WriteLine(code + " " + text);
        }

        private bool Command(string cmd, string arg)
        {
            switch (cmd)
            {
                case "USER": givenUser = arg; Reply(331, "password please"); return true;
                case "PASS":
                    loggedIn = givenUser == user && arg == password;
                    Reply(loggedIn ? 230 : 530, loggedIn ? "logged in" : "login incorrect");
                    return true;
                case "QUIT": Reply(221, "bye"); return false;
                case "NOOP": Reply(200, "ok"); return true;
            }
            if (!loggedIn)
            {
                Reply(530, "not logged in");
                return true;
            }
            switch (cmd)
            {
                case "SYST": Reply(215, "UNIX Type: L8"); break;
                case "FEAT": writer.WriteLine("211-Features:"); writer.WriteLine(" PASV"); writer.WriteLine(" UTF8"); Reply(211, "end"); break;
                // OPTS, TYPE, MODE and STRU are answered 200 but change nothing, so every transfer
                // is sent byte for byte, unlike standard FTP, where TYPE A converts line endings.
                case "OPTS": case "TYPE": case "MODE": case "STRU": Reply(200, "ok"); break;
                case "PWD": Reply(257, "\"" + cwd + "\""); break;
                case "CWD":
                    {
                        string dir = Resolve(arg);
                        if (dir != null && Directory.Exists(dir)) { cwd = Virtual(dir); Reply(250, "ok"); }
                        else Reply(550, "no such folder");
                        break;
                    }
                case "CDUP": cwd = Virtual(Resolve("..") ?? root); Reply(250, "ok"); break;
                case "PASV":
                    {
                        if (passive != null) passive.Stop();
                        passive = new TcpListener(IPAddress.Loopback, 0);
                        passive.Start();
                        int port = ((IPEndPoint)passive.LocalEndpoint).Port;
                        Reply(227, "passive (127,0,0,1," + (port / 256) + "," + (port % 256) + ")");
                        break;
                    }
                case "EPSV":
                    {
                        if (passive != null) passive.Stop();
                        passive = new TcpListener(IPAddress.Loopback, 0);
                        passive.Start();
                        Reply(229, "extended passive (|||" + ((IPEndPoint)passive.LocalEndpoint).Port + "|)");
                        break;
                    }
                case "SIZE":
                    {
                        string file = Resolve(arg);
                        if (file != null && File.Exists(file)) Reply(213, new FileInfo(file).Length.ToString());
                        else Reply(550, "no such file");
                        break;
                    }
                case "RETR":
                    {
                        string file = Resolve(arg);
                        if (file == null || !File.Exists(file)) { Reply(550, "no such file"); break; }
                        Transfer(data => { using (FileStream f = File.OpenRead(file)) f.CopyTo(data); });
                        break;
                    }
                case "STOR":
                    {
                        string file = Resolve(arg);
                        if (file == null || !Directory.Exists(Path.GetDirectoryName(file))) { Reply(553, "bad file name"); break; }
                        Transfer(data => { using (FileStream f = File.Create(file)) data.CopyTo(f); });
                        break;
                    }
                case "NLST":
                    {
                        string dir = Resolve(arg.StartsWith("-") ? "" : arg);
                        if (dir == null || !Directory.Exists(dir)) { Reply(550, "no such folder"); break; }
                        string listing = string.Concat(Directory.GetFileSystemEntries(dir).Select(Path.GetFileName).OrderBy(n => n).Select(n => n + "\r\n"));
                        Transfer(data => { byte[] b = Encoding.UTF8.GetBytes(listing); data.Write(b, 0, b.Length); });
                        break;
                    }
                case "MKD":
                    {
                        string dir = Resolve(arg);
                        if (dir == null || Directory.Exists(dir)) { Reply(550, "cannot make folder"); break; }
                        Directory.CreateDirectory(dir);
                        Reply(257, "\"" + Virtual(dir) + "\" made");
                        break;
                    }
                // Every other command gets 502, including LIST, PORT, DELE, RNFR, RNTO, APPE, REST
                // and RMD. Directory details, active mode, deletes, renames, appends and resumed
                // transfers are therefore unavailable, although the FTP standard defines all of
                // them.
                default: Reply(502, "not implemented"); break;
            }
            return true;
        }

        private void Transfer(Action<Stream> work)
        {
            if (passive == null)
            {
                Reply(425, "use PASV first");
                return;
            }
            Reply(150, "opening data connection");
            using (TcpClient data = passive.AcceptTcpClient())
            using (NetworkStream stream = data.GetStream())
                work(stream);
            passive.Stop();
            passive = null;
            Reply(226, "transfer complete");
        }

        /// <summary>The local path of a name relative to the current folder; null outside the root.</summary>
        private string Resolve(string name)
        {
            string v = name.StartsWith("/") ? name : cwd.TrimEnd('/') + "/" + name;
            string full = Path.GetFullPath(Path.Combine(root, v.TrimStart('/')));
            string r = root.TrimEnd(Path.DirectorySeparatorChar);
            return full == r || full.StartsWith(r + Path.DirectorySeparatorChar) ? full.TrimEnd(Path.DirectorySeparatorChar) : null;
        }

        private string Virtual(string local)
        {
            string rel = local.Substring(root.TrimEnd(Path.DirectorySeparatorChar).Length).Replace(Path.DirectorySeparatorChar, '/');
            return rel == "" ? "/" : rel;
        }
    }
}
