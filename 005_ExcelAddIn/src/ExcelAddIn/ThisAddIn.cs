/*
 * Creates the image folder that the task pane's ZIP import writes to, then adds a TaskPaneControl
 * as a custom task pane and keeps it in TaskPane.
 */
using System;
using System.IO;
using Microsoft.Office.Tools;

namespace ExcelAddIn
{
    public partial class ThisAddIn
    {
        /// <summary>
        /// スタンプはんの作業ウィンドウ
        /// </summary>
        public CustomTaskPane TaskPane { get; private set; }

        private void ThisAddIn_Startup(object sender, System.EventArgs e)
        {
            // 画像フォルダを用意する
            Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Dallalio", "Shutamp", "Image"));

            // The pane object is kept in TaskPane so that other code can reach it after startup.
            TaskPane = this.CustomTaskPanes.Add(new TaskPaneControl(), "スタンプはん");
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
            // FinishInitialization calls this in the designer part before OnStartup, so these
            // handlers are attached before Startup is raised.
            this.Startup += new System.EventHandler(ThisAddIn_Startup);
            this.Shutdown += new System.EventHandler(ThisAddIn_Shutdown);
        }

        #endregion
    }
}
