/*
 * Lets the user pick one Excel report from an XML list: names fill one list box and the matching
 * IDs fill another at the same positions. Choosing a name records the ID at that index, OK copies
 * it into BBID and Cancel sets BBID to empty; both then close the ribbon's openrep window, after
 * which the caller reads BBID.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraEditors;
using System.Xml.Linq;

namespace ExcelAddIn1
{
    /// <summary>
    /// SelBBIDControl.xaml 的交互逻辑
    /// </summary>
    public partial class SelBBIDControl : System.Windows.Controls.UserControl
    {
        private string returnvalue = "";
        private string bbid;

        public string BBID
        {
            get { return bbid; }
            set { bbid = value; }
        }

        public SelBBIDControl(string xmlstr)
        {
            InitializeComponent();
            Binding(xmlstr);
        }

        private void Binding(string xmlstr)
        {
            try
            {
                List<string> vStrlistID = new List<string>();
                List<string> vStrlistMc = new List<string>();
                XElement vXmlElement = XElement.Parse(xmlstr);

                // Only ReportMapInfo elements whose BBGS child is "Excel" are kept; one lacking
                // BBGS, BB_ID or BBMC throws, which is caught below and leaves both lists
                // unfilled.
                var vElements = from el in vXmlElement.Elements("ReportMapInfo")
                                where el.Element("BBGS").Value == "Excel"
                                select el;

                if (vElements.Count() > 0)
                {
                    foreach (XElement vEl in vElements)
                    {
                        vStrlistID.Add(vEl.Attribute("BB_ID").Value);
                        vStrlistMc.Add(vEl.Element("BBMC").Value);
                    }
                }               
                // Both lists are filled in the same loop, so index n in one matches index n in the
                // other.
                LstBoxMc.ItemsSource = vStrlistMc;
                LstBoxID.ItemsSource = vStrlistID;
               
   
            }
            catch (Exception ex)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "错误消息", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            }
        }

        private void LstBoxMc_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            int vIntIndex = LstBoxMc.SelectedIndex;
            // A negative index means nothing is selected, so OK would then yield an empty BBID.
            if (vIntIndex < 0)
            {
                returnvalue = "";
                return;
            }
            returnvalue = LstBoxID.Items[vIntIndex].ToString();
        }

        private void BtnOk_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            bbid = returnvalue;
            Globals.Ribbons.MyRibbon.openrep.Close();
        }

        private void BtnCansel_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            bbid = "";
            Globals.Ribbons.MyRibbon.openrep.Close();
        }


    }
}
