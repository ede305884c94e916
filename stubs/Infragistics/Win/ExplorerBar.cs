// Stand-in for Infragistics.Win.UltraWinExplorerBar: a toolbox of groups (headers that fold on a click) holding items with a
// small image; dragging an enabled item raises ItemDragging.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum UltraExplorerBarStyle { VisualStudio2005Toolbox }

    public class AppearancesSmall
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
    }

    public class UltraExplorerBarItemSettings
    {
        internal Action Changed;
        private DefaultableBoolean _enabled;

        public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
        /// <summary>
        /// Stored only in this stub, which offers no in-place editing of item text, unlike
        /// Infragistics, where this setting controls whether the user may edit an item's text.
        /// </summary>
        public DefaultableBoolean AllowEdit { get; set; }
        public DefaultableBoolean Enabled
        {
            get { return _enabled; }
            set { _enabled = value; Changed?.Invoke(); }
        }
    }

    public class UltraExplorerBarItem
    {
        private string _text;
        private bool _visible = true;

        public UltraExplorerBarItem() { Settings.Changed = () => ExplorerBar?.Relayout(); }

        public string Key { get; set; }
        public string Text { get { return _text; } set { _text = value; ExplorerBar?.Relayout(); } }
        public bool Visible { get { return _visible; } set { _visible = value; ExplorerBar?.Relayout(); } }
        public UltraExplorerBarItemSettings Settings { get; } = new UltraExplorerBarItemSettings();
        public UltraExplorerBarGroup Group { get; internal set; }
        public UltraExplorerBar ExplorerBar => Group?.ExplorerBar;
        internal bool IsEnabled => Settings.Enabled != DefaultableBoolean.False;
    }

    public class UltraExplorerBarItemsCollection : IEnumerable<UltraExplorerBarItem>
    {
        private readonly List<UltraExplorerBarItem> _items = new List<UltraExplorerBarItem>();
        private readonly UltraExplorerBarGroup _group;
        internal UltraExplorerBarItemsCollection(UltraExplorerBarGroup group) { _group = group; }

        public int Count => _items.Count;
        public UltraExplorerBarItem this[int index] => _items[index];

        public void AddRange(UltraExplorerBarItem[] items)
        {
            foreach (var item in items) { item.Group = _group; _items.Add(item); }
            _group.ExplorerBar?.Relayout();
        }

        public IEnumerator<UltraExplorerBarItem> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraExplorerBarGroup
    {
        private bool _expanded = true;
        public UltraExplorerBarGroup() { Items = new UltraExplorerBarItemsCollection(this); }

        public string Key { get; set; }
        public string Text { get; set; }
        public UltraExplorerBarItemsCollection Items { get; }
        public bool Expanded { get { return _expanded; } set { _expanded = value; ExplorerBar?.Relayout(); } }
        public UltraExplorerBar ExplorerBar { get; internal set; }
    }

    public class UltraExplorerBarGroupsCollection : IEnumerable<UltraExplorerBarGroup>
    {
        private readonly List<UltraExplorerBarGroup> _groups = new List<UltraExplorerBarGroup>();
        private readonly UltraExplorerBar _bar;
        internal UltraExplorerBarGroupsCollection(UltraExplorerBar bar) { _bar = bar; }

        public int Count => _groups.Count;
        public UltraExplorerBarGroup this[int index] => _groups[index];
        public UltraExplorerBarGroup this[string key] => _groups.FirstOrDefault(g => g.Key == key) ?? throw new KeyNotFoundException(key);

        public void AddRange(UltraExplorerBarGroup[] groups)
        {
            foreach (var group in groups) { group.ExplorerBar = _bar; _groups.Add(group); }
            _bar.Relayout();
        }

        public IEnumerator<UltraExplorerBarGroup> GetEnumerator() => _groups.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class CancelableItemEventArgs : CancelEventArgs
    {
        public CancelableItemEventArgs(UltraExplorerBarItem item) { Item = item; }
        public UltraExplorerBarItem Item { get; }
    }

    public class UltraExplorerBar : ScrollableControl, ISupportInitialize
    {
        private const int ImageSize = 16;
        private UltraExplorerBarItem _pressed, _active;
        private Point _pressedAt;

        public UltraExplorerBar()
        {
            Groups = new UltraExplorerBarGroupsCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            AutoScroll = true;
            BackColor = SystemColors.Window;
        }

        public UltraExplorerBarGroupsCollection Groups { get; }
        /// <summary>
        /// Nothing in this stub reads these bar-level settings: an item whose own Enabled is
        /// Default counts as enabled whatever is set here. In Infragistics, by contrast, the
        /// control's ItemSettings supply the value for items whose own settings are Default.
        /// </summary>
        public UltraExplorerBarItemSettings ItemSettings { get; } = new UltraExplorerBarItemSettings();
        public string SettingsKey { get; set; }
        /// <summary>
        /// Stored only, and this stub shows no context menu whatever the value, unlike
        /// Infragistics, which shows its default context menu when this is true.
        /// </summary>
        public bool ShowDefaultContextMenu { get; set; } = true;
        public UltraExplorerBarStyle Style { get; set; }
        public TextRenderingMode TextRenderingMode { get; set; }

        public event EventHandler<CancelableItemEventArgs> ItemDragging;

        public void BeginInit() { }
        public void EndInit() => Relayout();

        public UltraExplorerBarItem GetItemByKey(string key) => Groups.SelectMany(g => g.Items).FirstOrDefault(i => i.Key == key);

        private int HeaderHeight => Font.Height + 8;
        private int ItemHeight => Math.Max(ImageSize + 4, Font.Height + 4);

        // Rows from top to bottom: a header per group, then the visible items of an expanded group.
        private IEnumerable<Tuple<Rectangle, UltraExplorerBarGroup, UltraExplorerBarItem>> Rows()
        {
            int y = AutoScrollPosition.Y, width = ClientSize.Width;
            foreach (var group in Groups)
            {
                yield return Tuple.Create(new Rectangle(0, y, width, HeaderHeight), group, (UltraExplorerBarItem)null);
                y += HeaderHeight;
                if (!group.Expanded) continue;
                foreach (var item in group.Items.Where(i => i.Visible))
                {
                    yield return Tuple.Create(new Rectangle(0, y, width, ItemHeight), group, item);
                    y += ItemHeight;
                }
            }
        }

        internal void Relayout()
        {
            AutoScrollMinSize = new Size(0, Rows().Sum(r => r.Item1.Height));
            Invalidate();
        }

        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); Relayout(); }

        private void DrawText(Graphics g, string text, Font font, Rectangle bounds, Color color)
        {
            if (TextRenderingMode == TextRenderingMode.GDI)
                TextRenderer.DrawText(g, text, font, bounds, color, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            else
                using (var brush = new SolidBrush(color))
                using (var format = new StringFormat { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap })
                    g.DrawString(text ?? "", font, brush, bounds, format);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            using (var bold = new Font(Font, FontStyle.Bold))
            {
                foreach (var row in Rows())
                {
                    var r = row.Item1;
                    if (row.Item3 == null)
                    {
                        g.FillRectangle(SystemBrushes.Control, r);
                        g.DrawLine(SystemPens.ControlDark, r.Left, r.Bottom - 1, r.Right, r.Bottom - 1);
                        var box = new Rectangle(r.Left + 4, r.Top + (r.Height - 9) / 2, 8, 8);
                        g.DrawRectangle(SystemPens.ControlDarkDark, box);
                        g.DrawLine(SystemPens.ControlText, box.Left + 2, box.Top + 4, box.Right - 2, box.Top + 4);
                        if (!row.Item2.Expanded) g.DrawLine(SystemPens.ControlText, box.Left + 4, box.Top + 2, box.Left + 4, box.Bottom - 2);
                        DrawText(g, row.Item2.Text, bold, new Rectangle(r.Left + 16, r.Top, r.Width - 16, r.Height), ForeColor);
                        continue;
                    }
                    var item = row.Item3;
                    if (item == _active && item.IsEnabled)
                    {
                        g.FillRectangle(SystemBrushes.GradientInactiveCaption, r);
                        g.DrawRectangle(SystemPens.Highlight, r.Left, r.Top, r.Width - 1, r.Height - 1);
                    }
                    var appearance = item == _active ? item.Settings.AppearancesSmall.ActiveAppearance?.Image != null ? item.Settings.AppearancesSmall.ActiveAppearance : item.Settings.AppearancesSmall.Appearance
                                                     : item.Settings.AppearancesSmall.Appearance;
                    if (appearance?.Image != null)
                    {
                        var target = new Rectangle(r.Left + 8, r.Top + (r.Height - ImageSize) / 2, ImageSize, ImageSize);
                        if (item.IsEnabled) g.DrawImage(appearance.Image, target);
                        else ControlPaint.DrawImageDisabled(g, appearance.Image, target.X, target.Y, BackColor);
                    }
                    DrawText(g, item.Text, Font, new Rectangle(r.Left + 12 + ImageSize, r.Top, r.Width - 12 - ImageSize, r.Height), item.IsEnabled ? ForeColor : SystemColors.GrayText);
                }
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            var row = Rows().FirstOrDefault(r => r.Item1.Contains(e.Location));
            if (row == null || e.Button != MouseButtons.Left) return;
            if (row.Item3 == null)
            {
                row.Item2.Expanded = !row.Item2.Expanded;
                return;
            }
            if (!row.Item3.IsEnabled) return;
            _pressed = _active = row.Item3;
            _pressedAt = e.Location;
            Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (_pressed == null || (e.Button & MouseButtons.Left) == 0) return;
            var drag = SystemInformation.DragSize;
            if (Math.Abs(e.X - _pressedAt.X) < drag.Width / 2 && Math.Abs(e.Y - _pressedAt.Y) < drag.Height / 2) return;
            var item = _pressed;
            _pressed = null;
            ItemDragging?.Invoke(this, new CancelableItemEventArgs(item));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            _pressed = null;
        }
    }
}
