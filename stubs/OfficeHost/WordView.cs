// Stand-in for Word's document window: one page with the document's text and its pictures at their places.
// Typing adds to the text; a protected document takes no typing. Not Word.
using System;
using System.Drawing;
using System.Windows.Forms;
using Word = Microsoft.Office.Interop.Word;

namespace OfficeHost
{
    internal sealed class WordView : Panel
    {
        private const float Px = 96f / 72f;
        private readonly Word.Application application;
        private readonly PageControl page;

        public WordView(Word.Application application)
        {
            this.application = application;
            AutoScroll = true;
            BackColor = Color.Gray;
            page = new PageControl(this) { Location = new Point(20, 20), Size = new Size((int)(595 * Px), (int)(842 * Px)) };
            Controls.Add(page);
            application.ActiveDocument.Changed += (s, e) => page.Invalidate();
        }

        public override void Refresh()
        {
            page.Invalidate();
            base.Refresh();
        }

        private sealed class PageControl : Control
        {
            private readonly WordView owner;

            public PageControl(WordView owner)
            {
                this.owner = owner;
                BackColor = Color.White;
                DoubleBuffered = true;
                TabStop = true;
            }

            private Word.Document Document { get { return owner.application.ActiveDocument; } }

            protected override void OnMouseDown(MouseEventArgs e)
            {
                Focus();
                base.OnMouseDown(e);
            }

            protected override void OnKeyPress(KeyPressEventArgs e)
            {
                Word.Document doc = Document;
                // Any kind of protection blocks all typing here, whereas Word still takes typing
                // into form fields, or as tracked changes, under those kinds of protection.
                if (doc.ProtectionType != Word.WdProtectionType.wdNoProtection)
                {
                    System.Media.SystemSounds.Beep.Play();
                    return;
                }
                Word.Range content = doc.Content;
                string text = content.Text;
                // Keys always act on the end of the whole text, whereas Word edits at the cursor
                // or selection.
                if (e.KeyChar == '\b')
                    content.Text = text.Length > 0 ? text.Substring(0, text.Length - 1) : text;
                else if (e.KeyChar == '\r' || !char.IsControl(e.KeyChar))
                    content.Text = text + e.KeyChar;
                e.Handled = true;
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                Graphics g = e.Graphics;
                Word.Document doc = Document;
                using (Font font = new Font(FontFamily.GenericSerif, 11f))
                    g.DrawString(doc.Content.Text.Replace("\r", "\n") + (Focused ? "|" : ""), font, Brushes.Black,
                        new RectangleF(72 * Px, 72 * Px, Width - 144 * Px, Height - 144 * Px));
                foreach (Word.Shape shape in doc.Shapes)
                    g.DrawImage(shape.Picture, shape.Left * Px, shape.Top * Px, shape.Width * Px, shape.Height * Px);
                if (doc.ProtectionType != Word.WdProtectionType.wdNoProtection)
                    g.DrawString("保護: " + doc.ProtectionType, Font, Brushes.Firebrick, 4, 4);
            }

            protected override void OnGotFocus(EventArgs e) { Invalidate(); base.OnGotFocus(e); }
            protected override void OnLostFocus(EventArgs e) { Invalidate(); base.OnLostFocus(e); }
        }
    }
}
