/*
 * Draws text pieces word by word, wrapping at the control's width and colouring alternate pieces
 * when markers are set. SetTexts stores the pieces and the highlight flag and then invalidates;
 * OnPaint lays the words out from the top-left on each repaint.
 */
using System.Drawing;
using System.Windows.Forms;

namespace VideoConverter
{
    /// <summary>A label drawn from text pieces; when highlight markers are given, every second piece is drawn in HighlightForeColor.</summary>
    public class ucHtmlLabel : Control
    {
        /// <summary>
        /// Starts empty, so a paint before SetTexts draws nothing.
        /// </summary>
        private string[] texts = new string[0];
        private bool highlighted;

        public ucHtmlLabel()
        {
            // Without SupportsTransparentBackColor, the transparent BackColor below would be
            // refused. ResizeRedraw repaints on resize, so the wrapping follows width changes.
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.Transparent;
        }

        public Color HighlightForeColor { get; set; } = Color.Red;
        public Color NormalForeColor { get; set; } = Color.Black;

        /// <summary>texts are the pieces in order; with markers (highlights not empty) the pieces between them (odd indexes) are highlighted.</summary>
        public void SetTexts(string[] texts, string[] highlights)
        {
            this.texts = texts ?? new string[0];
            // Only whether markers exist matters; their contents are never read.
            highlighted = highlights != null && highlights.Length > 0;
            base.Text = string.Concat(this.texts);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var flags = TextFormatFlags.NoPadding | TextFormatFlags.NoPrefix;
            int x = 0, y = 0, lineHeight = Font.Height;
            for (int i = 0; i < texts.Length; i++)
            {
                var color = highlighted && i % 2 == 1 ? HighlightForeColor : NormalForeColor;
                // Splitting after each whitespace keeps the space on its word, e.g. "ab cd" gives
                // "ab " and "cd".
                foreach (var word in System.Text.RegularExpressions.Regex.Split(texts[i] ?? string.Empty, @"(?<=\s)"))
                {
                    if (word.Length == 0) continue;
                    int w = TextRenderer.MeasureText(e.Graphics, word, Font, new Size(int.MaxValue, lineHeight), flags).Width;
                    // With a width of 100, x = 80 and w = 30, the word starts a new line; at x =
                    // 0, a word wider than the control stays on its line.
                    if (x > 0 && x + w > Width) { x = 0; y += lineHeight; }
                    TextRenderer.DrawText(e.Graphics, word, Font, new Point(x, y), color, flags);
                    x += w;
                }
            }
        }
    }
}
