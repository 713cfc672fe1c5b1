// Stand-in for the Ascend.NET controls library: the GradientNavigationButton and CornerRadius that
// 012's dashboard list uses. A plain control that paints a rounded vertical gradient with its text
// (the highlight gradient while the mouse is over it) and raises the usual Click and mouse events.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Ascend
{
    /// <summary>The radius of each corner of a rounded control.</summary>
    public partial class CornerRadius
    {
        public CornerRadius() { }
        public CornerRadius(int all) { TopLeft = TopRight = BottomLeft = BottomRight = all; }
        public CornerRadius(int topLeft, int topRight, int bottomLeft, int bottomRight)
        {
            TopLeft = topLeft; TopRight = topRight; BottomLeft = bottomLeft; BottomRight = bottomRight;
        }
        public int TopLeft { get; set; }
        public int TopRight { get; set; }
        public int BottomLeft { get; set; }
        public int BottomRight { get; set; }
    }
}

namespace Ascend.Windows.Forms
{
    public partial class GradientNavigationButton : Control
    {
        private bool _hot;
        private bool _active;
        private Color _gradientHighColor = SystemColors.ControlLightLight;
        private Color _gradientLowColor = SystemColors.Control;
        private Color _highlightGradientHighColor = SystemColors.ControlLightLight;
        private Color _highlightGradientLowColor = SystemColors.Highlight;
        private CornerRadius _cornerRadius = new CornerRadius(0);
        private ContentAlignment _textAlign = ContentAlignment.MiddleCenter;

        public GradientNavigationButton()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
        }

        public Color GradientHighColor { get { return _gradientHighColor; } set { _gradientHighColor = value; Invalidate(); } }
        public Color GradientLowColor { get { return _gradientLowColor; } set { _gradientLowColor = value; Invalidate(); } }
        public Color HighlightGradientHighColor { get { return _highlightGradientHighColor; } set { _highlightGradientHighColor = value; Invalidate(); } }
        public Color HighlightGradientLowColor { get { return _highlightGradientLowColor; } set { _highlightGradientLowColor = value; Invalidate(); } }
        public CornerRadius CornerRadius { get { return _cornerRadius; } set { _cornerRadius = value ?? new CornerRadius(0); Invalidate(); } }
        public ContentAlignment TextAlign { get { return _textAlign; } set { _textAlign = value; Invalidate(); } }
        public bool AntiAlias { get; set; }
        /// <summary>When set, a clicked button keeps the highlight gradient until another is clicked.</summary>
        public bool StayActiveAfterClick { get; set; }

        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); }
        protected override void OnMouseEnter(EventArgs e) { base.OnMouseEnter(e); _hot = true; Invalidate(); }
        protected override void OnMouseLeave(EventArgs e) { base.OnMouseLeave(e); _hot = false; Invalidate(); }

        protected override void OnClick(EventArgs e)
        {
            if (StayActiveAfterClick)
            {
                if (Parent != null)
                    foreach (Control c in Parent.Controls)
                        if (c is GradientNavigationButton b && b != this && b._active) { b._active = false; b.Invalidate(); }
                _active = true;
                Invalidate();
            }
            base.OnClick(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var r = new Rectangle(0, 0, Width - 1, Height - 1);
            if (r.Width <= 0 || r.Height <= 0) return;
            bool lit = _hot || _active;
            e.Graphics.SmoothingMode = AntiAlias ? SmoothingMode.AntiAlias : SmoothingMode.None;
            using (var path = Rounded(r, _cornerRadius))
            using (var brush = new LinearGradientBrush(new Rectangle(0, 0, Width, Height),
                lit ? _highlightGradientHighColor : _gradientHighColor, lit ? _highlightGradientLowColor : _gradientLowColor, LinearGradientMode.Vertical))
            {
                e.Graphics.FillPath(brush, path);
                using (var pen = new Pen(SystemColors.ControlDark)) e.Graphics.DrawPath(pen, path);
            }
            TextRenderer.DrawText(e.Graphics, Text, Font, r, ForeColor, Flags(_textAlign) | TextFormatFlags.EndEllipsis);
        }

        private static GraphicsPath Rounded(Rectangle r, CornerRadius c)
        {
            var p = new GraphicsPath();
            int max = Math.Min(r.Width, r.Height);
            Action<int, int, int, float> arc = (x, y, d, start) => { if (d > 0) p.AddArc(x, y, d, d, start, 90); else p.AddLine(x, y, x, y); };
            int tl = Math.Min(c.TopLeft * 2, max), tr = Math.Min(c.TopRight * 2, max), br = Math.Min(c.BottomRight * 2, max), bl = Math.Min(c.BottomLeft * 2, max);
            arc(r.Left, r.Top, tl, 180);
            arc(r.Right - tr, r.Top, tr, 270);
            arc(r.Right - br, r.Bottom - br, br, 0);
            arc(r.Left, r.Bottom - bl, bl, 90);
            p.CloseFigure();
            return p;
        }

        private static TextFormatFlags Flags(ContentAlignment a)
        {
            TextFormatFlags f = TextFormatFlags.SingleLine;
            if ((a & (ContentAlignment.TopCenter | ContentAlignment.MiddleCenter | ContentAlignment.BottomCenter)) != 0) f |= TextFormatFlags.HorizontalCenter;
            else if ((a & (ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight)) != 0) f |= TextFormatFlags.Right;
            if ((a & (ContentAlignment.MiddleLeft | ContentAlignment.MiddleCenter | ContentAlignment.MiddleRight)) != 0) f |= TextFormatFlags.VerticalCenter;
            else if ((a & (ContentAlignment.BottomLeft | ContentAlignment.BottomCenter | ContentAlignment.BottomRight)) != 0) f |= TextFormatFlags.Bottom;
            return f;
        }
    }
}
