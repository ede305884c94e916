// Stand-in for Infragistics.Win.Printing.UltraPrintPreviewDialog: a print preview window with a standard toolbar (print, zoom,
// page layout, paging, close), a menu bar and a page status line.
using System;
using System.ComponentModel;
using System.Drawing.Printing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinToolbars;

namespace Infragistics.Win.Printing
{
    public class PrintingEventArgs : CancelEventArgs { }

    public class UltraPrintPreviewDialog : Form
    {
        private readonly Preview _preview = new Preview { Dock = DockStyle.Fill };
        private readonly StatusStrip _status = new StatusStrip();
        private readonly ToolStripStatusLabel _page = new ToolStripStatusLabel();
        private readonly UltraToolbar _standard;

        public UltraPrintPreviewDialog()
        {
            ToolbarsManager = new UltraToolbarsManager(this);
            var standard = new ToolStrip { Name = "Standard" };
            var menu = new MenuStrip { Name = "MenuBar" };
            _standard = new UltraToolbar(standard);
            var file = new ToolStripMenuItem("&File") { Name = "File" };
            menu.Items.Add(file);

            // Tool order: Print, Zoom In, Zoom Out, Actual Size, Whole Page, One to Six Pages (five layouts), First, Previous,
            // Next and Last Page, Close.
            Add(standard, "Print", "Print", Print);
            Add(standard, "ZoomIn", "Zoom In", () => Zoom(1.25));
            Add(standard, "ZoomOut", "Zoom Out", () => Zoom(0.8));
            Add(standard, "ActualSize", "100%", () => { _preview.AutoZoom = false; _preview.Zoom = 1; });
            Add(standard, "WholePage", "Whole Page", () => _preview.AutoZoom = true);
            Add(standard, "OnePage", "1 Page", () => SetPages(1, 1));
            Add(standard, "TwoPages", "2 Pages", () => SetPages(2, 1));
            Add(standard, "ThreePages", "3 Pages", () => SetPages(3, 1));
            Add(standard, "FourPages", "4 Pages", () => SetPages(2, 2));
            Add(standard, "SixPages", "6 Pages", () => SetPages(3, 2));
            Add(standard, "FirstPage", "|<", () => _preview.StartPage = 0);
            Add(standard, "PreviousPage", "<", () => _preview.StartPage = Math.Max(0, _preview.StartPage - 1));
            Add(standard, "NextPage", ">", () => _preview.StartPage = _preview.StartPage + 1);
            Add(standard, "LastPage", ">|", () => _preview.StartPage = short.MaxValue);
            Add(standard, "Close", "Close", Close);
            ToolbarsManager.Toolbars.Add(_standard);
            var menuBar = new UltraToolbar(menu);
            menuBar.Tools.Add(new ToolBase(ToolbarsManager, file));
            ToolbarsManager.Toolbars.Add(menuBar);
            file.DropDownItems.Add("&Print", null, (s, e) => Print());
            file.DropDownItems.Add("&Close", null, (s, e) => Close());

            _status.Items.Add(_page);
            _preview.StartPageChanged += (s, e) => _page.Text = "Page " + (_preview.StartPage + 1);
            _page.Text = "Page 1";

            Controls.Add(_preview);
            Controls.Add(standard);
            Controls.Add(menu);
            Controls.Add(_status);
            menuBar.IsMainMenuBar = true;
            Width = 800;
            Height = 600;
            ShowInTaskbar = false;
        }

        public UltraToolbarsManager ToolbarsManager { get; }
        public PrintDocument Document { get { return _preview.Document; } set { _preview.Document = value; } }
        public bool UseAntiAlias { get { return _preview.UseAntiAlias; } set { _preview.UseAntiAlias = value; } }
        public bool DisplayPreviewStatus { get { return _status.Visible; } set { _status.Visible = value; } }

        // Raised before the document is printed from the preview; cancelling it prints nothing.
        public event EventHandler<PrintingEventArgs> Printing;

        private void Add(ToolStrip strip, string name, string text, Action action)
        {
            var button = new ToolStripButton(text) { Name = name };
            strip.Items.Add(button);
            var tool = new ToolBase(ToolbarsManager, button);
            tool.ToolClick += (s, e) => action();
            _standard.Tools.Add(tool);
        }

        // Zooms from the zoom the pages are shown at.
        private void Zoom(double factor)
        {
            var shown = ShownZoom();
            _preview.AutoZoom = false;
            _preview.Zoom = Math.Max(0.1, Math.Min(10, shown * factor));
        }

        // Fitting the pages in (AutoZoom), Mono's preview leaves Zoom as it was: it lays Columns by Rows + 1 page images of the
        // paper's size in hundredths of an inch into its client area, 8 pixels apart and from its edges.
        private double ShownZoom()
        {
            var paper = Document?.DefaultPageSettings.PaperSize;
            if (!_preview.AutoZoom || paper == null || paper.Width <= 0 || paper.Height <= 0) return _preview.Zoom;
            const int padding = 8;
            var size = _preview.ClientSize;
            double width = (size.Width - (_preview.Columns + 1) * padding) / (double)_preview.Columns;
            double height = (size.Height - (_preview.Rows + 2) * padding) / (double)(_preview.Rows + 1);
            return Math.Min(width / paper.Width, height / paper.Height);
        }

        private void SetPages(int columns, int rows)
        {
            _preview.Columns = columns;
            _preview.Rows = rows;
        }

        // Mono's preview control makes its own print controller the document's for good when it draws the pages; the
        // document gets its own back, so that it prints to the printer when printed from the preview.
        private sealed class Preview : PrintPreviewControl
        {
            protected override void OnPaint(PaintEventArgs e)
            {
                var document = Document;
                var controller = document?.PrintController;
                try { base.OnPaint(e); }
                finally { if (document != null) document.PrintController = controller; }
            }
        }

        // Shown in another window (TopLevel false), the preview is part of that window. Mono's ShowDialog disables every open form,
        // this one too when the window that holds it opens as a dialog; it stays enabled as long as the window that holds it is.
        protected override void OnEnabledChanged(EventArgs e)
        {
            if (!TopLevel && !Enabled && Parent != null && Parent.Enabled) Enabled = true;
            else base.OnEnabledChanged(e);
        }

        private void Print()
        {
            var e = new PrintingEventArgs();
            Printing?.Invoke(this, e);
            if (!e.Cancel) Document?.Print();
        }
    }
}
