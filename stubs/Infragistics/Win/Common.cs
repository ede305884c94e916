// Stand-in for the shared values of Infragistics.Win: appearances, three-state booleans, text rendering and popup placement.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }

    public enum TextRenderingMode { Default, GDI }

    public enum ColorSelectorMode { Palette }

    public enum DropDownPosition { BelowExclusionRect }

    public class Appearance
    {
        public Image Image { get; set; }
        public Cursor Cursor { get; set; }
    }

    // Where a popup opens: below the exclusion rectangle, both in screen coordinates.
    public class PopupInfo
    {
        public Rectangle ExclusionRect { get; set; }
        public DropDownPosition Position { get; set; }
        public Point PreferredLocation { get; set; }
    }
}
