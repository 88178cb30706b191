/*
 * Holds a pair of strings: the constructor's first argument is exposed as BBID and the second as
 * BBMC, both readable and writable afterwards.
 */
namespace ExcelAddIn1
{
    public class BBID_BBMC
    {
        private string dText;
        private string iValue;

        public BBID_BBMC(string BBID, string BBMC)
        {
            dText = BBID;
            iValue = BBMC;
        }
        public string BBMC
        {
            get { return iValue; }
            set { iValue = value; }
        }
        public string BBID
        {
            get { return dText; }
            set { dText = value; }
        }
    }
}
