/*
 * Turns a comma-separated list of data source IDs into DataSource objects and attaches them to a
 * report. CreatDataSourceList drives the sequence: it rebuilds two DataTables, fetches each ID's
 * XML model through DataCommunication using the settings Connection loads, stores the title row
 * and its field rows, then InitDataSource joins the two tables into vDataSourceCollection and
 * AddDataSource copies that list into the report and refreshes the tree view. GetCustomSjy reads
 * one ID the same way but builds its DataSource directly, without the tables.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using DevExpress.XtraEditors;
using System.Windows.Forms;
using DataCommunications;
using System.Xml.Linq;
using System.Windows;
namespace ExcelAddIn1
{
    public class LoadDataSource
    {
        private DataTable dataTableDatasource;
        private DataTable dataTableDatasourceAttr;
        /// <summary>
        /// Public and never cleared here, so it keeps entries from earlier CreatDataSourceList
        /// calls on the same instance.
        /// </summary>
        public List<DataSource> vDataSourceCollection = new List<DataSource>();

        public LoadDataSource()
        {
        }
        /// <summary>
        /// Rebuilt on each CreatDataSourceList call. ID numbers rows 1, 2, 3 when a row passes null
        /// for it, and sjy_id is the primary key so Rows.Contains can look up a source by its ID.
        /// </summary>
        private void CreateDataSourceTable()
        {
            dataTableDatasource = new DataTable();
            dataTableDatasource.Columns.Add("ID", Type.GetType("System.Int32"));
            dataTableDatasource.Columns[0].AutoIncrement = true;
            dataTableDatasource.Columns[0].AutoIncrementSeed = 1;
            dataTableDatasource.Columns[0].AutoIncrementStep = 1;
            dataTableDatasource.Columns.Add("sjy_id", Type.GetType("System.String"));
            dataTableDatasource.Columns.Add("title", Type.GetType("System.String"));
            DataColumn[] dc = new DataColumn[1];
            dc[0] = dataTableDatasource.Columns["sjy_id"];
            dataTableDatasource.PrimaryKey = dc;
        }
        /// <summary>
        /// Field rows carry no key; they link to their source only through sjy_id, so several rows
        /// may share one.
        /// </summary>
        private void CreateDataSourceAttribute()
        {
            dataTableDatasourceAttr = new DataTable();
            dataTableDatasourceAttr.Columns.Add("ID", Type.GetType("System.Int32"));
            dataTableDatasourceAttr.Columns[0].AutoIncrement = true;
            dataTableDatasourceAttr.Columns[0].AutoIncrementSeed = 1;
            dataTableDatasourceAttr.Columns[0].AutoIncrementStep = 1;
            dataTableDatasourceAttr.Columns.Add("sjy_id", Type.GetType("System.String"));
            dataTableDatasourceAttr.Columns.Add("SXID", Type.GetType("System.String"));
            dataTableDatasourceAttr.Columns.Add("MC", Type.GetType("System.String"));
        }
        private void GetSjyXml(string ip, string svs, string port, string xtid, string sjyid)
        {
            try
            {
                DataCommunication myDataCommunication = DataCommunication.GetInstance();
                string mystr = myDataCommunication.GetDataObjectInputModel(ip, svs, port, xtid, sjyid);
                XElement myXmlElement = XElement.Parse(mystr);

                // First() throws if the model has no model-info element.
                string vStr = (from el in myXmlElement.Elements("model-info") select el).First().Element("title").Value;

                // For a list such as "a,b,a", a is fetched twice, but the second pass finds it by
                // primary key and adds neither title nor fields again.
                if (!dataTableDatasource.Rows.Contains(sjyid))
                {
                    // Passing null for ID lets the auto-increment column number the row.
                    dataTableDatasource.Rows.Add(new object[] { null, sjyid, vStr });
                    if (myXmlElement.Element("attributions") != null)
                        if (myXmlElement.Element("attributions").Elements("field") != null)
                        {
                            var vElements = from el in myXmlElement.Element("attributions").Elements("field") select el;
                            if (vElements.Count() > 0)
                            {
                                foreach (XElement vEl in vElements)
                                {
                                    // A field without an SXID or MC attribute makes .Value throw,
                                    // which aborts the whole load.
                                    string vSxid = vEl.Attribute("SXID").Value;
                                    string vMc = vEl.Attribute("MC").Value;

                                    dataTableDatasourceAttr.Rows.Add(new object[] { null, sjyid, vSxid, vMc});                               
                                }
                            }
                        }                                                      
                    }                
            }
            catch (Exception)
            {
                // Rethrowing hands the exception to CreatDataSourceList's caller, so one failing
                // ID stops the IDs after it from loading.
                throw;
            }
        }
        /// <summary>
        /// Joins each source row with its field rows by comparing sjy_id for every pair, skipping
        /// fields whose SXID is blank. Errors are shown in a message box instead of propagating, so
        /// AddDataSource still runs with whatever was built.
        /// </summary>
        private void InitDataSource()
        {
            try
            {
                for (int i = 0; i < dataTableDatasource.Rows.Count; i++)
                {
                    DataSource vDs = new DataSource();
                    vDs.SJY_ID = dataTableDatasource.Rows[i]["sjy_id"].ToString();
                    vDs.SJYMC = dataTableDatasource.Rows[i]["title"].ToString();
                    for (int j = 0; j < dataTableDatasourceAttr.Rows.Count; j++)
                    {
                        if (vDs.SJY_ID == dataTableDatasourceAttr.Rows[j]["sjy_id"].ToString()
                            && dataTableDatasourceAttr.Rows[j]["SXID"].ToString().Trim() != "")
                        {
                            DataSourceAttribute vDsAttribute = new DataSourceAttribute();
                            vDsAttribute.SXID = dataTableDatasourceAttr.Rows[j]["SXID"].ToString();
                            vDsAttribute.MC = dataTableDatasourceAttr.Rows[j]["MC"].ToString();
                             
                            vDs.DsAttributes.Add(vDsAttribute);
                        }
                    }
                    // Inserting at i keeps table order; any entries left from an earlier call end
                    // up after the new ones.
                    vDataSourceCollection.Insert(i,vDs);
                }
            }
            catch (Exception ex)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show("初始化数据源："+ex.Message);
            }
        }
        /// <summary>
        /// Adds every entry of vDataSourceCollection to the report's DataSources, then has the
        /// add-in's data control rebuild its tree for the report and expand all nodes; a failure is
        /// shown in a message box.
        /// </summary>
        private void AddDataSource(Report Rep)
        {
            try
            {
                for (int i = 0; i < vDataSourceCollection.Count; i++)
                {
                    Rep.DataSources.Add(vDataSourceCollection[i]);
                }
                Globals.ThisAddIn.vDataUserControl.TreeViewCreated(Rep);
                Globals.ThisAddIn.vDataUserControl.treeViewRep.ExpandAll();
            }
            catch (Exception ex)
            {
               DevExpress.XtraEditors.XtraMessageBox.Show("增加数据源："+ex.Message);
            }
        }
        public void CreatDataSourceList(Report rep, string datasources)
        {
            CreateDataSourceTable();
            CreateDataSourceAttribute();
            Connection vConn = new Connection();
            vConn.SetCon();
            // An empty string splits into one empty ID, so GetSjyXml still makes a request.
            List<string> vStr = datasources.Split(',').ToList();
            foreach (string str in vStr)
                GetSjyXml(vConn.IP, vConn.Service, vConn.Port, vConn.Xtid, str);
            InitDataSource();
            AddDataSource(rep);
        }
        /// <summary>
        /// Errors here are shown in a message box and give null, so callers must check the result.
        /// DsAttributes is assigned only when an attributions element exists; otherwise it keeps
        /// whatever DataSource sets by default.
        /// </summary>
        public DataSource GetCustomSjy(string ip,string svs,string port,string xtid,string sjyid)
        {
            try
            {
                DataCommunication myDataCommunication = DataCommunication.GetInstance();
                string mystr = myDataCommunication.GetDataObjectInputModel(ip, svs, port, xtid, sjyid);
                XElement myXmlElement = XElement.Parse(mystr);

                string vStr = (from el in myXmlElement.Elements("model-info") select el).First().Element("title").Value;
                    DataSource vDs = new DataSource();
                    vDs.SJY_ID = sjyid;
                    vDs.SJYMC = vStr;
                    List<DataSourceAttribute> vDsAttributeList = new List<DataSourceAttribute>();

                    var vElements=new List<XElement>();
                    if (myXmlElement.Element("attributions") != null)
                    {
                        vElements = (from el in myXmlElement.Element("attributions").Elements("field") select el).ToList();
                        if (vElements.Count() > 0)
                        {
                            foreach (XElement vEl in vElements)
                            {
                                string vSxid = vEl.Attribute("SXID").Value;
                                string vMc = vEl.Attribute("MC").Value;

                                DataSourceAttribute vDsAttribute = new DataSourceAttribute();
                                vDsAttribute.SXID = vSxid;
                                vDsAttribute.MC = vMc;
                                vDsAttributeList.Add(vDsAttribute);
                            }
                        }
                        vDs.DsAttributes = vDsAttributeList;
                    }
                    return vDs;
            }
            catch (Exception ex)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message);
                return null;
            }
        }
    }

}
