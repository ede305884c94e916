// Stand-in for Infragistics.Win.UltraImageEditor.ColorSelector: a grid of colour swatches; a click selects one. Setting the
// selected colour, by a click or in code, raises ColorSelected.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraImageEditor
{
    public class CustomColorCollection : Collection<Color> { }

    public class ColorSelectedEventArgs : EventArgs
    {
        public ColorSelectedEventArgs(Color color) { Color = color; }
        public Color Color { get; }
    }

    public class ColorSelector : Control
    {
        private CustomColorCollection _palette = new CustomColorCollection();
        private bool _includeKnownColors = true;
        private Color _selected;

        public ColorSelector()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public ColorSelectorMode ColorSelectorMode { get; set; }
        public CustomColorCollection ColorPalette { get { return _palette; } set { _palette = value ?? new CustomColorCollection(); Invalidate(); } }
        public bool IncludeKnownColors { get { return _includeKnownColors; } set { _includeKnownColors = value; Invalidate(); } }
        public Color SelectedForeColor
        {
            get { return _selected; }
            set { _selected = value; Invalidate(); ColorSelected?.Invoke(this, new ColorSelectedEventArgs(value)); }
        }

        public event EventHandler<ColorSelectedEventArgs> ColorSelected;

        private List<Color> Colors
        {
            get
            {
                var colors = _palette.ToList();
                if (_includeKnownColors)
                    colors.AddRange(Enum.GetValues(typeof(KnownColor)).Cast<KnownColor>().Select(Color.FromKnownColor).Where(c => !c.IsSystemColor && c.A == 255));
                return colors;
            }
        }

        // The largest square swatch with which all colours fit in the client area.
        private Rectangle[] Swatches(int count)
        {
            int side = Math.Max(4, Math.Min(ClientSize.Width, ClientSize.Height)), columns = 1;
            for (; side > 4; side--)
            {
                columns = Math.Max(1, ClientSize.Width / side);
                if ((count + columns - 1) / columns * side <= ClientSize.Height) break;
            }
            columns = Math.Max(1, ClientSize.Width / side);
            return Enumerable.Range(0, count).Select(i => new Rectangle(i % columns * side, i / columns * side, side, side)).ToArray();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var colors = Colors;
            var swatches = Swatches(colors.Count);
            for (int i = 0; i < colors.Count; i++)
            {
                var r = swatches[i];
                using (var brush = new SolidBrush(colors[i])) e.Graphics.FillRectangle(brush, r.X + 1, r.Y + 1, r.Width - 2, r.Height - 2);
                e.Graphics.DrawRectangle(colors[i].ToArgb() == _selected.ToArgb() ? SystemPens.Highlight : SystemPens.ControlDark, r.X + 1, r.Y + 1, r.Width - 3, r.Height - 3);
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var colors = Colors;
            var swatches = Swatches(colors.Count);
            int index = Array.FindIndex(swatches, r => r.Contains(e.Location));
            if (index < 0) return;
            SelectedForeColor = colors[index];
        }
    }
}
