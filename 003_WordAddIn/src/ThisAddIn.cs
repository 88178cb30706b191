/*
 * Runs add-in startup: initializes application data, then registers a task pane hosting a
 * TaskPaneControl and keeps it in TaskPane, whose visibility the ribbon toggle button controls.
 */
using Microsoft.Office.Tools.Word;
using Microsoft.Office.Tools;
using System.IO.Compression;
using System.Windows.Forms;

namespace WordAddIn
{
    public partial class ThisAddIn
    {
        private void ThisAddIn_Startup(object sender, System.EventArgs e)
        {
            ApplicationSettings.ApplicationDataInit();
            // The ribbon toggle sets this pane's Visible from its Checked state, so TaskPane must
            // be assigned here before any toggle click.
            TaskPane = CustomTaskPanes.Add(new TaskPaneControl(), "スタンプはん");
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
