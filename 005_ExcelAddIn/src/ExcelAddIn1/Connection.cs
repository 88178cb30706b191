/*
 * Holds one set of connection settings (IP, service, port and Xtid) as strings. The properties
 * only store values. SetCon overwrites all four at once from the add-in's shared globals, so it
 * must run after those globals are filled.
 */
namespace ExcelAddIn1
{
    public class Connection
    {
        private string ip;
        private string service;
        private string port;
        private string xtid;

        public Connection()
        {
        }
        public string IP
        {
            get { return ip; }
            set { ip = value; }
        }

        public string Service
        {
            get { return service; }
            set { service = value; }
        }

        public string Port
        {
            get { return port; }
            set { port = value; }
        }
        public string Xtid
        {
            get { return xtid; }
            set { xtid = value; }

        }

        /// <summary>
        /// Copies rather than links, so later changes to the globals are not seen until SetCon runs
        /// again.
        /// </summary>
        public void SetCon()
        {
            ip = Globals.ThisAddIn.IP;
            service = Globals.ThisAddIn.Service;
            port = Globals.ThisAddIn.Port;
            xtid = Globals.ThisAddIn.XTID;
        }
    }
}
