// Stand-in for DevExpress.XtraEditors (XtraForm, XtraMessageBox) over plain WinForms.
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    /// <summary>
    /// An empty Form subclass, without the skinning that the DevExpress XtraForm applies.
    /// </summary>
    public class XtraForm : Form
    {
    }

    public static class XtraMessageBox
    {
        public static DialogResult Show(string text)
        {
            return MessageBox.Show(text);
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons)
        {
            return MessageBox.Show(text, caption, buttons);
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(text, caption, buttons, icon);
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
        {
            return MessageBox.Show(text, caption, buttons, icon, defaultButton);
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    // The report designer imports this namespace and uses none of its types.
    internal static class NamespaceMarker
    {
    }
}
