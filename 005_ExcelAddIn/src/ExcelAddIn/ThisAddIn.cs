using System;
using System.IO;
using Microsoft.Office.Tools;

namespace ExcelAddIn
{
    public partial class ThisAddIn
    {
        private TaskPaneControl taskPaneControl;
        private CustomTaskPane taskPane;

        /// <summary>
        /// スタンプはんの作業ウィンドウ
        /// </summary>
        public CustomTaskPane TaskPane
        {
            get { return taskPane; }
        }

        private void ThisAddIn_Startup(object sender, System.EventArgs e)
        {
            // 画像フォルダを用意する
            Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Dallalio", "Shutamp", "Image"));

            taskPaneControl = new TaskPaneControl();
            taskPane = this.CustomTaskPanes.Add(taskPaneControl, "スタンプはん");
        }

        private void ThisAddIn_Shutdown(object sender, System.EventArgs e)
        {
        }

        #region VSTO で生成されたコード

        /// <summary>
        /// デザイナーのサポートに必要なメソッドです。
        /// このメソッドの内容をコード エディターで変更しないでください。
        /// </summary>
        private void InternalStartup()
        {
            this.Startup += new System.EventHandler(ThisAddIn_Startup);
            this.Shutdown += new System.EventHandler(ThisAddIn_Shutdown);
        }

        #endregion
    }
}
