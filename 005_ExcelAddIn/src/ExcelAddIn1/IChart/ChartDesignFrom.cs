/*
 * Edits the list of charts for one cell in a modal form. The constructor builds a list box of
 * charts, a PropertyGrid for the selected chart, a data source combo and add/remove buttons. The
 * combo and dataSourceIds are filled in parallel from the dataSources string. Choosing an entry
 * writes its ID into the selected chart's SJY_ID, and selecting a chart moves the combo back to
 * that ID. OK turns the whole list into XML through ToXml, AxleXml and Values and stores it in
 * ChartXml before closing.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;

namespace IChart
{
    /// <summary>
    /// 统计图设计窗体：编辑单元格上的一组统计图，确定后得到统计图XML（ChartXml）
    /// </summary>
    public class ChartDesignFrom : Form
    {
        private readonly string chartID;
        private readonly List<Chart> charts;
        private readonly ListBox chartList = new ListBox();
        private readonly PropertyGrid chartGrid = new PropertyGrid();
        private readonly ComboBox dataSourceBox = new ComboBox();
        private readonly List<string> dataSourceIds = new List<string>();

        /// <summary>
        /// 设计结果，取消时为null
        /// </summary>
        public XElement ChartXml { get; private set; }

        /// <param name="chartID">统计图所在单元格ID</param>
        /// <param name="dataSources">数据源列表：名称,ID;名称,ID</param>
        /// <param name="charts">已有的统计图</param>
        /// <param name="xml">已有的统计图XML</param>
        public ChartDesignFrom(string chartID, string dataSources, List<Chart> charts, XElement xml)
        {
            this.chartID = chartID;
            // The caller's list is edited in place, so additions, removals and property changes
            // stay in it even if the form is cancelled. Null starts an empty list.
            this.charts = charts ?? new List<Chart>();
            // Cancel leaves ChartXml as the xml passed in; only OK replaces it with ToXml's
            // result.
            ChartXml = xml;
            Text = "设计统计图";
            ClientSize = new Size(520, 420);
            StartPosition = FormStartPosition.CenterParent;

            // "A,1;B,2;" gives items A and B with IDs 1 and 2. The empty piece after the last ';'
            // is dropped, as is any piece that does not split into exactly two parts.
            foreach (string pair in (dataSources ?? "").Split(';'))
            {
                string[] nameId = pair.Split(',');
                if (nameId.Length == 2)
                {
                    dataSourceBox.Items.Add(nameId[0]);
                    // Index i of dataSourceIds belongs to combo item i.
                    dataSourceIds.Add(nameId[1]);
                }
            }
            dataSourceBox.DropDownStyle = ComboBoxStyle.DropDownList;
            dataSourceBox.SetBounds(8, 8, 200, 24);
            dataSourceBox.SelectedIndexChanged += delegate
            {
                Chart c = chartList.SelectedItem as Chart;
                // Index -1 is ignored, so clearing the combo never overwrites SJY_ID.
                if (c != null && dataSourceBox.SelectedIndex >= 0)
                {
                    c.SJY_ID = dataSourceIds[dataSourceBox.SelectedIndex];
                    chartGrid.Refresh();
                }
            };

            Button add = new Button { Text = "添加", Bounds = new Rectangle(216, 8, 70, 24) };
            add.Click += delegate { AddChart(); };
            Button remove = new Button { Text = "删除", Bounds = new Rectangle(292, 8, 70, 24) };
            remove.Click += delegate
            {
                Chart c = chartList.SelectedItem as Chart;
                if (c != null)
                {
                    this.charts.Remove(c);
                    FillList();
                }
            };

            chartList.SetBounds(8, 40, 150, 330);
            chartList.DisplayMember = "TJTBT";
            chartList.SelectedIndexChanged += delegate
            {
                Chart c = chartList.SelectedItem as Chart;
                chartGrid.SelectedObject = c;
                // An SJY_ID not in the list gives -1 and clears the combo without touching the
                // chart. Setting the index also fires the combo handler, which writes back the
                // same ID.
                dataSourceBox.SelectedIndex = c == null ? -1 : dataSourceIds.IndexOf(c.SJY_ID);
            };
            chartGrid.SetBounds(166, 40, 346, 330);
            // Resetting DisplayMember makes the list re-read every TJTBT, so a title edited in the
            // grid shows at once.
            chartGrid.PropertyValueChanged += delegate { chartList.DisplayMember = ""; chartList.DisplayMember = "TJTBT"; };

            Button ok = new Button { Text = "确定", Bounds = new Rectangle(356, 380, 75, 28) };
            ok.Click += delegate
            {
                ChartXml = ToXml();
                DialogResult = DialogResult.OK;
            };
            Button cancel = new Button { Text = "取消", Bounds = new Rectangle(437, 380, 75, 28), DialogResult = DialogResult.Cancel };

            Controls.AddRange(new Control[] { dataSourceBox, add, remove, chartList, chartGrid, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
            // Shows the charts passed in; nothing is selected until the user picks one.
            FillList();
        }

        /// <summary>
        /// 新增一个统计图，数据源取所选的数据源（未选时取第一个）
        /// </summary>
        private void AddChart()
        {
            Chart c = new Chart();
            // Every string property starts as empty text instead of null. The two Axletree
            // properties are skipped here and set below.
            foreach (PropertyInfo p in typeof(Chart).GetProperties())
            {
                if (p.PropertyType == typeof(string))
                    p.SetValue(c, "", null);
            }
            c.TJTID = Guid.NewGuid().ToString("N");
            c.ZJSLID = chartID;
            // Titles count from the list size: with two charts, the new one is 统计图3.
            c.TJTBT = "统计图" + (charts.Count + 1);
            // With no combo selection the first data source is used. With no data sources at all,
            // SJY_ID stays empty.
            int ds = dataSourceBox.SelectedIndex >= 0 ? dataSourceBox.SelectedIndex : 0;
            c.SJY_ID = dataSourceIds.Count > ds ? dataSourceIds[ds] : "";
            c.HZInfo = NewAxle("横轴");
            c.SZInfo = NewAxle("竖轴");
            charts.Add(c);
            FillList();
            // Selecting the new chart fires the list handler, which shows it in the grid and syncs
            // the combo.
            chartList.SelectedItem = c;
        }

        private static Axletree NewAxle(string title)
        {
            Axletree a = new Axletree();
            // All Axletree properties are strings, so each can be set to empty text. Then ZID gets
            // a hyphen-free GUID, ZBT the given title, and SFXS "1".
            foreach (PropertyInfo p in typeof(Axletree).GetProperties())
                p.SetValue(a, "", null);
            a.ZID = Guid.NewGuid().ToString("N");
            a.ZBT = title;
            a.SFXS = "1";
            return a;
        }

        private void FillList()
        {
            // Rebuilt from charts each time, so the list mirrors every add and remove.
            chartList.Items.Clear();
            foreach (Chart c in charts)
                chartList.Items.Add(c);
        }

        /// <summary>
        /// 写成统计图XML：Element下每个统计图为一组Values(Name,Value)，坐标轴在HZInfo和SZInfo下
        /// </summary>
        private XElement ToXml()
        {
            // Result shape: Charts (ID is chartID or empty) holds Element, which holds one Chart
            // per entry. Each Chart has its Values elements followed by HZInfo and SZInfo.
            XElement element = new XElement("Element");
            foreach (Chart c in charts)
            {
                XElement x = new XElement("Chart");
                // Values follow GetProperties order, which .NET does not guarantee. The two axis
                // properties are not strings and are written after the loop.
                foreach (PropertyInfo p in typeof(Chart).GetProperties())
                {
                    if (p.PropertyType != typeof(string))
                        continue;
                    // 显示数据点保存在HZZD下
                    string name = p.Name == "XSSJD" ? "HZZD" : p.Name;
                    x.Add(Values(name, (string)p.GetValue(c, null)));
                }
                x.Add(AxleXml("HZInfo", c.HZInfo));
                x.Add(AxleXml("SZInfo", c.SZInfo));
                element.Add(x);
            }
            return new XElement("Charts", new XAttribute("ID", chartID ?? ""), element);
        }

        private static XElement AxleXml(string name, Axletree axle)
        {
            XElement x = new XElement(name);
            foreach (PropertyInfo p in typeof(Axletree).GetProperties())
                x.Add(Values(p.Name, axle == null ? "" : (string)p.GetValue(axle, null)));
            return x;
        }

        private static XElement Values(string name, string value)
        {
            // Null becomes empty text because XAttribute does not accept a null value.
            return new XElement("Values", new XAttribute("Name", name), new XAttribute("Value", value ?? ""));
        }
    }
}
