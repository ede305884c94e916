// Stand-in for Infragistics.Win.Misc: a splitter that resizes the control docked next to it and folds it away with its button,
// and a container that shows a control as a popup.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class SplitterDraggingEventArgs : EventArgs
    {
        public SplitterDraggingEventArgs(Control targetControl, int newTargetExtent) { TargetControl = targetControl; NewTargetExtent = newTargetExtent; }
        public Control TargetControl { get; }
        public int NewTargetExtent { get; set; }
    }

    public class UltraSplitter : Control
    {
        private Control _target;
        private Point _pressedAt;
        private int _startExtent;
        private bool _pressed, _dragging, _collapsed;

        public UltraSplitter()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            Dock = DockStyle.Left;
            Size = new Size(6, 6);
        }

        /// <summary>
        /// Only stored: OnPaint draws with BackColor and system colours and never reads these
        /// appearances, and OnMouseMove reads only ButtonAppearance's Cursor, whereas in
        /// Infragistics these appearances style the splitter and its button in each state.
        /// </summary>
        public Appearance Appearance { get; set; }
        public Appearance ButtonAppearance { get; set; }
        public Appearance CollapsedAppearance { get; set; }
        public Appearance CollapsedButtonAppearance { get; set; }
        public Appearance HotTrackingAppearance { get; set; }
        public Appearance HotTrackingButtonAppearance { get; set; }
        public Appearance PressedButtonAppearance { get; set; }
        // Length of the fold button along the splitter, centred.
        public int ButtonExtent { get; set; } = 50;
        // Extent the target gets back when it is unfolded; folding stores the extent it had.
        public int RestoreExtent { get; set; }
        public int MinSize { get; set; }

        public event EventHandler<SplitterDraggingEventArgs> SplitterDragging;

        private bool Horizontal => Dock == DockStyle.Top || Dock == DockStyle.Bottom;

        // The sibling docked to the same side whose edge touches the splitter.
        private Control FindTarget()
        {
            if (Parent == null) return null;
            return Parent.Controls.Cast<Control>().FirstOrDefault(c => c != this && c.Visible && c.Dock == Dock &&
                (Dock == DockStyle.Top ? c.Bottom == Top : Dock == DockStyle.Bottom ? c.Top == Bottom : Dock == DockStyle.Left ? c.Right == Left : c.Left == Right));
        }

        private int GetExtent(Control target) => Horizontal ? target.Height : target.Width;

        private void SetExtent(Control target, int extent)
        {
            extent = Math.Max(0, extent);
            if (Horizontal) target.Height = extent; else target.Width = extent;
        }

        private Rectangle ButtonBounds
        {
            get
            {
                int length = Horizontal ? Width : Height, extent = Math.Min(ButtonExtent, length), start = (length - extent) / 2;
                return Horizontal ? new Rectangle(start, 0, extent, Height) : new Rectangle(0, start, Width, extent);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var button = ButtonBounds;
            using (var brush = new SolidBrush(ControlPaint.Dark(BackColor, 0.05f)))
                e.Graphics.FillRectangle(brush, button);
            ControlPaint.DrawBorder(e.Graphics, button, SystemColors.ControlDark, ButtonBorderStyle.Solid);
            // An arrow pointing the way the target will move.
            bool towardsTarget = !_collapsed;
            var c = new Point(button.Left + button.Width / 2, button.Top + button.Height / 2);
            Point[] arrow;
            if (Horizontal)
            {
                bool up = (Dock == DockStyle.Top) == towardsTarget;
                arrow = up ? new[] { new Point(c.X - 3, c.Y + 1), new Point(c.X + 3, c.Y + 1), new Point(c.X, c.Y - 2) }
                           : new[] { new Point(c.X - 3, c.Y - 1), new Point(c.X + 3, c.Y - 1), new Point(c.X, c.Y + 2) };
            }
            else
            {
                bool left = (Dock == DockStyle.Left) == towardsTarget;
                arrow = left ? new[] { new Point(c.X + 1, c.Y - 3), new Point(c.X + 1, c.Y + 3), new Point(c.X - 2, c.Y) }
                             : new[] { new Point(c.X - 1, c.Y - 3), new Point(c.X - 1, c.Y + 3), new Point(c.X + 2, c.Y) };
            }
            e.Graphics.FillPolygon(SystemBrushes.ControlText, arrow);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            _target = FindTarget();
            if (_target == null) return;
            _pressed = true;
            _dragging = false;
            _pressedAt = PointToScreen(e.Location);
            _startExtent = GetExtent(_target);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            Cursor = ButtonBounds.Contains(e.Location) ? ButtonAppearance?.Cursor ?? Cursors.Hand : Horizontal ? Cursors.HSplit : Cursors.VSplit;
            if (!_pressed) return;
            var at = PointToScreen(e.Location);
            int delta = Horizontal ? at.Y - _pressedAt.Y : at.X - _pressedAt.X;
            if (!_dragging && Math.Abs(delta) < 3) return;
            _dragging = true;
            if (Dock == DockStyle.Bottom || Dock == DockStyle.Right) delta = -delta;
            var args = new SplitterDraggingEventArgs(_target, Math.Max(MinSize, _startExtent + delta));
            SplitterDragging?.Invoke(this, args);
            SetExtent(_target, args.NewTargetExtent);
            _collapsed = false;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (_pressed && !_dragging && ButtonBounds.Contains(e.Location))
            {
                if (_collapsed)
                {
                    SetExtent(_target, RestoreExtent);
                }
                else
                {
                    RestoreExtent = GetExtent(_target);
                    SetExtent(_target, 0);
                }
                _collapsed = !_collapsed;
                Invalidate();
            }
            _pressed = _dragging = false;
        }
    }

    public class UltraPopupControlContainer : Component
    {
        private ToolStripDropDown _dropDown;

        public UltraPopupControlContainer() { }
        public UltraPopupControlContainer(IContainer container) { container?.Add(this); }

        public Control PopupControl { get; set; }

        public void Show(PopupInfo info)
        {
            if (PopupControl == null) return;
            if (_dropDown == null)
            {
                _dropDown = new ToolStripDropDown { Padding = Padding.Empty, AutoClose = true };
                _dropDown.Items.Add(new ToolStripControlHost(PopupControl) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = PopupControl.Size });
            }
            PopupControl.Visible = true;
            var location = info.Position == DropDownPosition.BelowExclusionRect ? new Point(info.ExclusionRect.Left, info.ExclusionRect.Bottom) : info.PreferredLocation;
            _dropDown.Show(location);
            // Mono's host leaves the control where it stood on its form, outside the popup: it goes where its host is.
            PopupControl.Bounds = _dropDown.Items[0].Bounds;
        }

        public void Close() => _dropDown?.Close();

        protected override void Dispose(bool disposing)
        {
            if (disposing) _dropDown?.Dispose();
            base.Dispose(disposing);
        }
    }
}
