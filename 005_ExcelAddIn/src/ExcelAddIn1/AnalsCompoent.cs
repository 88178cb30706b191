/*
 * Loads component model definitions from XML files under the add-in's Model folder and keeps those
 * whose runEnvironment text matches a fixed value, keyed by id. It then shows them as a TreeView,
 * fills a PropertyGridEx with a component's attribute models, or offers a chart-design property.
 * The constructor builds Components first and then publishes a description-to-id map on the
 * add-in. LoadChartAttrbute stores ChartID, which ChartDesign reads when the grid item is clicked,
 * so the grid must be loaded before the click. ChartDesign reads and writes the add-in's
 * ComopentCollection, and MakeChart turns stored chart XML into IChart.Chart objects for the
 * designer form.
 */
using DevExpress.XtraEditors;
using IChart;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Windows.Forms;
namespace ExcelAddIn1
{
    /// <summary>
    /// Holds the component models in memory; Components is replaced each time
    /// SetComponentCollection runs, and the chart fields keep state between loading the grid and
    /// the click that follows.
    /// </summary>
    public class AnalsCompoent
    {
        /// <summary>
        /// Keyed by the model file's id attribute; each value is a new ComponentModel element
        /// holding id, name, description and the file's AttributeModels element.
        /// </summary>
        public Dictionary<string, XElement> Components;
        /// <summary>
        /// Set by LoadChartAttrbute and read by ChartDesign on click, so a click always acts on the
        /// id from the most recent LoadChartAttrbute call.
        /// </summary>
        private string ChartID;
        /// <summary>
        /// Set by XmlToChart to the stored chart XML for ChartID, or null, and then passed to the
        /// designer form in the same ChartDesign call.
        /// </summary>
        private XElement xml;


        /// <summary>
        /// SetNodeIdAndName enumerates Components, so SetComponentCollection must run first.
        /// Components is assigned at the start of its try block, so even when loading fails the
        /// second step gets a possibly partial dictionary rather than null.
        /// </summary>
        public AnalsCompoent()
        {
            SetComponentCollection();
            SetNodeIdAndName();
        }
        /// <summary>
        /// 设置控件集合
        /// </summary>
        public void SetComponentCollection()
        {

            // Any exception here stops the loop. Causes include bad XML, a missing id or
            // runEnvironment, an empty model folder or a duplicate id. Models added before the
            // failure stay, later ones are skipped, and a message box is shown.
            try
            {
                // A new dictionary on each call, so calling again replaces the earlier models
                // instead of adding to them.
                Components = new Dictionary<string, XElement>();

                XElement root = new XElement("Components");
                ArrayList collecttable = new ArrayList();
                // Only the direct subfolders of ComponentsDir\Model are scanned. When the Model
                // folder is missing the list stays empty and Components ends up empty with no
                // message.
                string dir2 = Path.Combine(ThisAddIn.ComponentsDir, "Model");
                if (Directory.Exists(dir2))
                {
                    collecttable.AddRange(Directory.GetDirectories(dir2));
                }//获取模型分析模块下的上的数控模型

                foreach (string col1 in collecttable)

                {
                    string dir = col1;
                    // Only the first file that GetFiles lists in each folder is read. An empty
                    // folder makes First throw InvalidOperationException, which the catch below
                    // reports and which ends loading.
                    string filepath = Directory.GetFiles(dir).First();  //可能有多个文件，暂时限定为一个
                    // The root element must carry id, name and description attributes and a
                    // runEnvironment child, or a NullReferenceException ends the loop.
                    XElement re = XElement.Load(filepath);
                    string compid = re.Attribute("id").Value;
                    string runEnvironment = re.Element("runEnvironment").Value;
                    // Only models whose runEnvironment text equals this literal exactly are kept;
                    // all others are skipped silently.
                    if (runEnvironment == "界面常规")
                    {
                        // LINQ to XML clones an element that already has a parent when it is added
                        // as content, so AttributeModels is copied here. A missing AttributeModels
                        // child gives null, which the constructor ignores, and the entry is then
                        // created without one.
                        XElement xe2 = new XElement("ComponentModel"
                             , new XAttribute("id", re.Attribute("id").Value)
                            , new XAttribute("name", re.Attribute("name").Value)
                             , new XAttribute("description", re.Attribute("description").Value)
                             , re.Element("AttributeModels")
                       );


                        // Dictionary.Add throws ArgumentException when two files share an id, and
                        // the catch turns this into a message that ends loading.
                        Components.Add(compid, xe2);
                    }

                }

            }
            catch (Exception ex)
            {
                XtraMessageBox.Show("设置控件集合" + ex.Message);
            }
        }

        /// <summary>
        /// 创建控件集合树
        /// </summary>
        /// <param name="TV"></param>
        public void CreatCompoents(TreeView TV)
        {
            // Adds one root node and one child per component in dictionary enumeration order. TV
            // is not cleared, so calling this twice adds a second root.
            try
            {

                TreeNodeCompt nodes = new TreeNodeCompt();
                nodes.ImageIndex = 0;
                // With an empty Components only the root node is created.
                Dictionary<string, XElement> root = Components;
                nodes.Text = "控件集合";
                TV.Nodes.Add(nodes);

                TreeNodeCompt node = null;

                foreach (XElement xe in root.Values)
                {
                    node = new TreeNodeCompt();
                    // The node text shows the description, Name holds the name attribute, and ID
                    // holds the id that is the key into Components.
                    string des = xe.Attribute("description").Value;
                    node.Text = des;
                    node.Name = xe.Attribute("name").Value;
                    node.ID = xe.Attribute("id").Value;
                    // Children use image index 1 and the root uses 0, both taken from the
                    // TreeView's ImageList.
                    node.ImageIndex = 1;
                    node.SelectedImageIndex = 1;
                    nodes.Nodes.Add(node);


                }
                // ExpandAll expands every node in TV, including nodes added earlier.
                TV.ExpandAll();
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show("创建控件集合树失败：" + ex.Message);
            }
        }

        /// <summary>
        /// 加载控件属性模型
        /// </summary>
        public void LoadCompoentsAttribute(string id, Dictionary<string, XElement> ComponentAttribute,
            PropertyGridEx.PropertyGridEx ShowAttribute, string compid, Dictionary<string, XElement> CompofAttribute)
        {
            // id picks the model in ComponentAttribute and compid names the instance.
            // CompofAttribute caches one element per compid, so after the first call a compid
            // keeps its cached element even if a different id is passed later.
            XElement Attrybute = null;

            if (CompofAttribute.ContainsKey(compid))
            {
                CompofAttribute.TryGetValue(compid, out Attrybute);

            }
            else
            {
                // If id is not in ComponentAttribute, TryGetValue yields null, that null is cached
                // under compid, and the first Attribute read below throws; nothing in this method
                // catches it.
                ComponentAttribute.TryGetValue(id, out Attrybute);

                // The cached value is the same XElement object as the one in ComponentAttribute,
                // not a copy.
                CompofAttribute.Add(compid, Attrybute);

            }

            ShowAttribute.ShowCustomProperties = true;
            // Clearing first keeps the properties of the previously shown component from staying
            // in the grid.
            ShowAttribute.Item.Clear();
            // Keys a0 to a2 are the three fixed basic properties: a0 shows the name with the id as
            // its second value, a1 repeats the name, and a2 repeats the description. The last
            // argument is false only for a0.
            ShowAttribute.Item.Add("a0", "组件ID", Attrybute.Attribute("name").Value, Attrybute.Attribute("id").Value, true, "基本属性", Attrybute.Attribute("description").Value, false);
            ShowAttribute.Item.Add("a1", "组件名称", Attrybute.Attribute("name").Value, Attrybute.Attribute("name").Value, true, "基本属性", Attrybute.Attribute("description").Value, true);
            ShowAttribute.Item.Add("a2", "描述信息", Attrybute.Attribute("description").Value, Attrybute.Attribute("description").Value, true, "基本属性", Attrybute.Attribute("description").Value, true);
            IEnumerable<XElement> attrybutemodektems = (from att in Attrybute.Element("AttributeModels").Elements("AttributeModel") select att);


            // When there are no AttributeModel entries, only the three basic properties are shown.
            int c = (from a in attrybutemodektems select a).Count();
            if (c > 0)
            {
                // Design-property keys start at a3 so they never clash with a0 to a2; the third
                // attribute model, for example, gets key a5.
                int i = 3;

                foreach (XElement att in attrybutemodektems)
                {
                    // A model with neither value nor display starts out empty. The else branch
                    // expects value, and plain entries also need display; a model with only one of
                    // the two throws a NullReferenceException there.
                    if (att.Attribute("value") == null && att.Attribute("display") == null)//全没有为字符串类型
                    {
                        // The attribute named 数据源 becomes a dropdown bound to the array from
                        // SetDataSoueceID, which uses ID as the stored value and Name as the shown
                        // text.
                        if (att.Attribute("name").Value == "数据源")
                        {
                            DataSoueceID dataSourceID = new DataSoueceID();
                            var d = dataSourceID.SetDataSoueceID();//设置数据源
                            ShowAttribute.Item.Add("a" + i.ToString(), att.Attribute("name").Value, "", "", false, "设计属性", att.Attribute("description").Value, true); ;
                            // Add appends, so Count - 1 addresses the item just added.
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].ValueMember = "ID";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].DisplayMember = "Name";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].Datasource = d;

                        }
                        else if (att.Attribute("range") != null && att.Attribute("range").Value != "")
                        {
                            string oldrange = att.Attribute("range").Value;

                            Ranges[] rg = SetRange(oldrange);
                            ShowAttribute.Item.Add("a" + i.ToString(), att.Attribute("name").Value, "", "", false, "设计属性", att.Attribute("description").Value, true); ;
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].ValueMember = "Value";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].DisplayMember = "Text";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].Datasource = rg;
                        }
                        else
                        {
                            // Any other attribute without value or display becomes a free-text
                            // property with empty value and display.
                            ShowAttribute.Item.Add("a" + i.ToString(), att.Attribute("name").Value, "", "", false, "设计属性", att.Attribute("description").Value, true); ;
                        }
                    }
                    else
                    {
                        if (att.Attribute("name").Value == "数据源")
                        {
                            DataSoueceID dataSourceID = new DataSoueceID();
                            var d = dataSourceID.SetDataSoueceID();//设置数据源
                            string name = "";
                            // Linear scan with no break: if several data sources share the ID, the
                            // last match's Name wins. With no match the display stays empty.
                            for (int j = 0; j < d.Length; j++)
                            {
                                if (att.Attribute("value").Value == d[j].ID)
                                {
                                    name = d[j].Name;
                                }

                            }
                            // The stored value is the saved data-source ID, and the display is the
                            // name found above.
                            ShowAttribute.Item.Add("a" + i.ToString(), att.Attribute("name").Value, att.Attribute("value").Value, name, false, "设计属性", att.Attribute("description").Value, true); ;
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].ValueMember = "ID";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].DisplayMember = "Name";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].Datasource = d;

                        }
                        else if (att.Attribute("range") != null && att.Attribute("range").Value != "")
                        {
                            string oldrange = att.Attribute("range").Value;
                            string oldvalue = att.Attribute("value").Value;
                            Ranges[] rg = SetRange(oldrange);
                            // The display text is looked up from the stored value. With range
                            // "1,A;2,B" and value "2", FindRangeValue returns "B".
                            ShowAttribute.Item.Add("a" + i.ToString(), att.Attribute("name").Value, oldvalue, FindRangeValue(rg, oldvalue), false, "设计属性", att.Attribute("description").Value, true);
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].ValueMember = "Value";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].DisplayMember = "Text";
                            ShowAttribute.Item[ShowAttribute.Item.Count - 1].Datasource = rg;
                        }
                        else
                        {
                            // Plain attributes take value and display directly from the model.
                            ShowAttribute.Item.Add("a" + i.ToString(), att.Attribute("name").Value, att.Attribute("value").Value, att.Attribute("display").Value, false, "设计属性", att.Attribute("description").Value, true);
                        }
                    }
                    // i goes up once per AttributeModel whatever branch ran, so keys follow the
                    // model order with no gaps.
                    i++;
                }
            }

            // Pointing SelectedObject at the rebuilt collection and refreshing makes the grid show
            // the new items.
            ShowAttribute.SelectedObject = ShowAttribute.Item;
            ShowAttribute.Refresh();

        }
        /// <summary>
        /// 设置range格式，自己用
        /// </summary>
        private Ranges[] SetRange(string oldrange)
        {
            // The format is pairs joined by ';', each pair split on ','. For example "1,A;2,B"
            // gives two entries built from ("1","A") and ("2","B"). Parts after the second comma
            // are ignored. A piece without a comma, including the empty piece after a trailing
            // ';', has one part, so index 1 throws IndexOutOfRangeException.
            string[] oldrange1 = oldrange.Split(';');
            Ranges[] RANGE = new Ranges[oldrange1.Length];
            for (int j = 0; j < oldrange1.Length; j++)
            {
                string[] oldrange2 = oldrange1[j].Split(',');
                Ranges ragrr = new Ranges(oldrange2[0], oldrange2[1]);
                RANGE[j] = ragrr;

            }
            return RANGE;
        }
        /// <summary>
        /// 找对应的range值对应的文本
        /// </summary>
        /// <param name="rg">range数组</param>
        /// <param name="value"></param>
        /// <returns></returns>
        private string FindRangeValue(Ranges[] rg, string value)
        {
            // Returns the Text of the first entry whose Value equals the given string exactly,
            // with a case-sensitive ordinal compare. When nothing matches it returns an empty
            // string.
            string result = "";
            for (int i = 0; i < rg.Length; i++)
            {
                if (value == rg[i].Value)
                {
                    result = rg[i].Text;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 设置节点对应ID和名称
        /// </summary>
        private void SetNodeIdAndName()
        {
            // Builds a map from description to id for every loaded component. Two components with
            // the same description make Add throw; the catch then shows a message before the
            // assignment runs, so NodeIdAndName keeps its previous value.
            try
            {
                Dictionary<string, string> nameid = new Dictionary<string, string>();
                foreach (KeyValuePair<string, XElement> kv in Components)
                {
                    XElement comp = kv.Value;
                    string name = comp.Attribute("description").Value;
                    string id = comp.Attribute("id").Value;
                    nameid.Add(name, id);
                }
                // Replaces the add-in-wide map as a whole rather than merging into it.
                Globals.ThisAddIn.NodeIdAndName = nameid;
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show("控件ID和名称：" + ex.Message);
            }
        }
        /// <summary>
        /// 加载统计图
        /// </summary>
        /// <param name="id"></param>
        /// <param name="ID"></param>
        /// <param name="ShowAttribute"></param>
        public void LoadChartAttrbute(string id, string ID, PropertyGridEx.PropertyGridEx ShowAttribute)
        {
            // ID is kept for the later click handler, while id is only the value shown in the
            // single chart-design property.
            ChartID = ID;
            ShowAttribute.ShowCustomProperties = true;
            ShowAttribute.Item.Clear();
            if (id == "")
            {
                ShowAttribute.Item.Add("a0", "设计统计图", "", "", false, "基本属性", "点击设计统计图", true);
            }
            else
            {
                ShowAttribute.Item.Add("a0", "设计统计图", id, id, false, "基本属性", "点击设计统计图", true);
            }

            // The item just added is the only one in the grid after Clear. ChartDesign is attached
            // to its click, and the handler's return value, ChartID or an empty string, goes back
            // to whatever raises OnClick.
            PropertyGridEx.CustomProperty a = ShowAttribute.Item[ShowAttribute.Item.Count - 1];
            a.OnClick += ChartDesign;


            ShowAttribute.SelectedObject = ShowAttribute.Item;
            ShowAttribute.Refresh();

        }

        private object ChartDesign(object sender, EventArgs e)
        {
            // Chart design requires a non-empty data-source string; without one the user gets a
            // message and an empty string is returned.
            if (DataSoueceID.GetDataSoueceString() != "")
            {
                // C# evaluates arguments left to right, so XmlToChart runs and sets the xml field
                // before xml is read as the last argument. The form therefore gets the stored XML
                // for this ChartID.
                ChartDesignFrom a = new ChartDesignFrom(ChartID, DataSoueceID.GetDataSoueceString(), XmlToChart(ChartID), xml);
                // ShowDialog blocks until the designer closes, so ChartXml is read only after the
                // user has finished.
                a.ShowDialog();

                // A null result or an Element child with no child nodes counts as no chart: any
                // stored entry for ChartID is removed and an empty string is returned.
                if (a.ChartXml == null || a.ChartXml.Element("Element").FirstNode == null) //如果图表XML数据格式为空，则返回
                {
                    if (Globals.ThisAddIn.ComopentCollection.ContainsKey(ChartID))
                    {
                        Globals.ThisAddIn.ComopentCollection.Remove(ChartID);
                    }
                    return "";
                }

                // Remove followed by Add replaces an existing entry; otherwise the new XML is
                // added, so ChartID ends with exactly one entry.
                if (Globals.ThisAddIn.ComopentCollection.ContainsKey(ChartID))
                {
                    Globals.ThisAddIn.ComopentCollection.Remove(ChartID);

                    Globals.ThisAddIn.ComopentCollection.Add(ChartID, a.ChartXml);
                }
                else
                {
                    Globals.ThisAddIn.ComopentCollection.Add(ChartID, a.ChartXml);
                }

                // Success returns ChartID to the caller of the click.
                return ChartID;
            }
            else
            {
                XtraMessageBox.Show("数据源ID为空，请先添加数据源");
                return "";

            }

        }

        /// <summary>
        /// 把XML转换为统计图数据结构
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        private List<IChart.Chart> XmlToChart(string id)
        {
            // xml is reset to null first so XML from an earlier chart is never passed to the
            // designer. The result is an empty list when ComopentCollection has no entry for the
            // id or holds null.
            List<IChart.Chart> result = new List<IChart.Chart>();
            xml = null;
            if (Globals.ThisAddIn.ComopentCollection.ContainsKey(id))
            {
                Globals.ThisAddIn.ComopentCollection.TryGetValue(id, out xml);
                if (xml != null)
                {

                    // MakeChart returns null when parsing fails, so the designer can receive null
                    // instead of a list.
                    result = MakeChart(xml);
                }
            }
            return result;
        }

        /// <summary>
        /// 根据图表的xml信息，返回图表的class类列表
        /// </summary>
        /// <param name="chartxml"></param>
        /// <returns>图表的class类列表</returns>
        private List<IChart.Chart> MakeChart(XElement chartxml)
        {
            // Each child of chartxml's Element child becomes one Chart. Any missing key, HZInfo or
            // SZInfo element, or Name/Value attribute throws. The catch then shows a message and
            // returns null, dropping charts already parsed.
            try
            {
                List<IChart.Chart> result = new List<IChart.Chart>();
                IChart.Chart chart = null;
                IEnumerable<XElement> chartnodes = (from el in chartxml.Element("Element").Elements() select el);
                foreach (XElement cn in chartnodes)
                {
                    chart = new IChart.Chart();
                    // Each field comes from the first Values child whose Name attribute equals the
                    // key; for example, a Values element with Name "TJTID" and Value "x" sets
                    // TJTID to "x". Every lookup rescans cn's Values children, and ToString on the
                    // string returns it unchanged.
                    string tjt_id = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "TJTID" select el.Attribute("Value").Value).First().ToString());
                    chart.TJTID = tjt_id;
                    string zjsl_id = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "ZJSLID" select el.Attribute("Value").Value).First().ToString());
                    chart.ZJSLID = zjsl_id;
                    string sjy_id = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "SJY_ID" select el.Attribute("Value").Value).First().ToString());
                    chart.SJY_ID = sjy_id;
                    string hz_id = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "HZID" select el.Attribute("Value").Value).First().ToString());
                    chart.HZID = hz_id;
                    string sz_id = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "SZID" select el.Attribute("Value").Value).First().ToString());
                    chart.SZID = sz_id;
                    string htxz = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "HTXZ" select el.Attribute("Value").Value).First().ToString());
                    chart.HTXZ = htxz;
                    string xsbz = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "XSBZ" select el.Attribute("Value").Value).First().ToString());
                    chart.XSBZ = xsbz;
                    string xstl = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "XSTL" select el.Attribute("Value").Value).First().ToString());
                    chart.XSTL = xstl;
                    string tjtbt = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "TJTBT" select el.Attribute("Value").Value).First().ToString());
                    chart.TJTBT = tjtbt;
                    string zjh = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "ZJH" select el.Attribute("Value").Value).First().ToString());
                    chart.ZJH = zjh;
                    string swtx = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "SWTX" select el.Attribute("Value").Value).First().ToString());
                    chart.SWTX = swtx;
                    string sjxys = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "SJXYS" select el.Attribute("Value").Value).First().ToString());
                    chart.SJXYS = sjxys;
                    // This field is filled from the entry named HZZD, not from one that matches
                    // the field name.
                    string xssjd = ((from el in cn.Elements("Values") where el.Attribute("Name").Value == "HZZD" select el.Attribute("Value").Value).First().ToString());
                    chart.XSSJD = xssjd;

                    // The HZInfo child gives one Axletree filled with the same keys that the
                    // SZInfo block below reads into its own Axletree.
                    Axletree hzInfo = new Axletree();
                    string zID = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZID" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZID = zID;

                    string zBT = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZBT" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZBT = zBT;
                    string sFXS = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "SFXS" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.SFXS = sFXS;
                    string zDJS = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZDJS" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZDJS = zDJS;
                    string kSWZ = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "KSWZ" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.KSWZ = kSWZ;
                    string jSWZ = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "JSWZ" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.JSWZ = jSWZ;
                    string zDKD = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZDKD" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZDKD = zDKD;
                    string zXKD = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZXKD" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZXKD = zXKD;
                    string kDZL = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "KDZL" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.KDZL = kDZL;
                    string zWZBFB = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZWZBFB" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZWZBFB = zWZBFB;
                    string kDSFFX = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "KDSFFX" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.KDSFFX = kDSFFX;
                    string sFHX = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "SFHX" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.SFHX = sFHX;
                    string zBTFX = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZBTFX" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZBTFX = zBTFX;
                    string sFDZ = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "SFDZ" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.SFDZ = sFDZ;
                    string sFJX = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "SFJX" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.SFJX = sFJX;
                    string sFXSBT = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "SFXSBT" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.SFXSBT = sFXSBT;
                    string zKDZJL = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "ZKDZJL" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.ZKDZJL = zKDZJL;
                    string xSZKD = ((from el in cn.Element("HZInfo").Elements("Values") where el.Attribute("Name").Value == "XSZKD" select el.Attribute("Value").Value).First().ToString());
                    hzInfo.XSZKD = xSZKD;
                    chart.HZInfo = hzInfo;

                    // SZInfo is parsed key for key like HZInfo into a separate Axletree, so both
                    // axis objects have the same fields set.
                    Axletree szInfo = new Axletree();
                    string zID1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZID" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZID = zID1;
                    string zBT1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZBT" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZBT = zBT1;
                    string sFXS1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "SFXS" select el.Attribute("Value").Value).First().ToString());
                    szInfo.SFXS = sFXS1;
                    string zDJS1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZDJS" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZDJS = zDJS1;
                    string kSWZ1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "KSWZ" select el.Attribute("Value").Value).First().ToString());
                    szInfo.KSWZ = kSWZ1;
                    string jSWZ1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "JSWZ" select el.Attribute("Value").Value).First().ToString());
                    szInfo.JSWZ = jSWZ1;
                    string zDKD1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZDKD" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZDKD = zDKD1;
                    string zXKD1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZXKD" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZXKD = zXKD1;
                    string kDZL1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "KDZL" select el.Attribute("Value").Value).First().ToString());
                    szInfo.KDZL = kDZL1;
                    string zWZBFB1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZWZBFB" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZWZBFB = zWZBFB1;
                    string kDSFFX1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "KDSFFX" select el.Attribute("Value").Value).First().ToString());
                    szInfo.KDSFFX = kDSFFX1;
                    string sFHX1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "SFHX" select el.Attribute("Value").Value).First().ToString());
                    szInfo.SFHX = sFHX1;
                    string zBTFX1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZBTFX" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZBTFX = zBTFX1;
                    string sFDZ1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "SFDZ" select el.Attribute("Value").Value).First().ToString());
                    szInfo.SFDZ = sFDZ1;
                    string sFJX1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "SFJX" select el.Attribute("Value").Value).First().ToString());
                    szInfo.SFJX = sFJX1;
                    string sFXSBT1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "SFXSBT" select el.Attribute("Value").Value).First().ToString());
                    szInfo.SFXSBT = sFXSBT1;
                    string zKDZJL1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "ZKDZJL" select el.Attribute("Value").Value).First().ToString());
                    szInfo.ZKDZJL = zKDZJL1;
                    string xSZKD1 = ((from el in cn.Element("SZInfo").Elements("Values") where el.Attribute("Name").Value == "XSZKD" select el.Attribute("Value").Value).First().ToString());
                    szInfo.XSZKD = xSZKD1;
                    chart.SZInfo = szInfo;

                    // A chart is added only after all its fields and both axis objects are filled.
                    result.Add(chart);
                }
                return result;
            }
            catch (Exception ex)
            {
                // On any parse error the caller gets null rather than a partial list, after the
                // user is shown the message.
                XtraMessageBox.Show("生成统计图信息失败：" + ex.Message);
                return null;
            }



        }
    }
}
