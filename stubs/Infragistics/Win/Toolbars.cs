// Stand-in for Infragistics.Win.UltraWinToolbars: a toolbars manager whose toolbars are WinForms tool strips and whose tools are
// their items.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum RuntimeCustomizationOptions { Default, None }

    public class ToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; }
    }

    public class ToolBase
    {
        private readonly ToolStripItem _item;
        private DefaultableBoolean _customizedVisible;

        public ToolBase(UltraToolbarsManager manager, ToolStripItem item)
        {
            ToolbarsManager = manager;
            _item = item;
            item.Click += (sender, e) => ToolClick?.Invoke(this, new ToolClickEventArgs(this));
        }

        public string Key => _item.Name;
        public UltraToolbarsManager ToolbarsManager { get; }

        // False hides the tool; Default and True show it.
        public DefaultableBoolean CustomizedVisible
        {
            get { return _customizedVisible; }
            set { _customizedVisible = value; _item.Visible = value != DefaultableBoolean.False; }
        }

        public event EventHandler<ToolClickEventArgs> ToolClick;
    }

    public class UltraToolbar
    {
        private readonly ToolStrip _strip;

        public UltraToolbar(ToolStrip strip) { _strip = strip; }

        public string Key => _strip.Name;
        public Collection<ToolBase> Tools { get; } = new Collection<ToolBase>();
        public bool Visible { get { return _strip.Visible; } set { _strip.Visible = value; } }

        // The main menu bar is made the form's main menu strip; clearing the flag leaves the form's setting as it is.
        public bool IsMainMenuBar
        {
            get { return _isMainMenuBar; }
            set
            {
                _isMainMenuBar = value;
                if (value && _strip is MenuStrip menu && _strip.FindForm() is Form form) form.MainMenuStrip = menu;
            }
        }
        private bool _isMainMenuBar;
    }

    public class UltraToolbarsManager : Component
    {
        public UltraToolbarsManager(Control dockWithinContainer) { DockWithinContainer = dockWithinContainer; }

        /// <summary>
        /// DockWithinContainer, ToolbarSettings and RuntimeCustomizationOptions are only stored
        /// here: unlike Infragistics, this manager does not dock its toolbars in the container or
        /// offer runtime customization, so the strips stay where their form put them.
        /// </summary>
        public Control DockWithinContainer { get; set; }
        public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public Collection<UltraToolbar> Toolbars { get; } = new Collection<UltraToolbar>();
    }
}
