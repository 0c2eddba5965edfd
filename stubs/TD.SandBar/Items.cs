// Stand-in for the third-party TD.SandBar toolbar and menu library (not available here), written
// for this project on Windows Forms with only the members the program uses. This file: the items
// that toolbars and menus hold, their collections and the click event arguments.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TD.SandBar
{
    public delegate void ToolBarItemEventHandler(object sender, ToolBarItemEventArgs e);

    public class ToolBarItemEventArgs : EventArgs
    {
        public ToolBarItemEventArgs(ToolbarItemBase item) { Item = item; }

        public ToolbarItemBase Item { get; private set; }
    }

    /// <summary>An item of a toolbar or menu; a change repaints the bar that holds it.</summary>
    public abstract class ToolbarItemBase : Component
    {
        private string text = "";
        private Icon icon;
        private Size iconSize = new Size(16, 16);
        private bool beginGroup, check, enabled = true, visible = true;

        internal ToolBar Bar;
        internal Bitmap IconBitmap;

        public event EventHandler Activate;

        public string Text { get { return text; } set { text = value ?? ""; Changed(); } }

        public Icon Icon
        {
            get { return icon; }
            set { icon = value; IconBitmap = value == null ? null : Shown(value.ToBitmap()); Changed(); }
        }

        /// <summary>A placeholder icon (missing art) with no visible pixel counts as none.</summary>
        private static Bitmap Shown(Bitmap b)
        {
            for (int y = 0; y < b.Height; y++)
                for (int x = 0; x < b.Width; x++)
                    if (b.GetPixel(x, y).A != 0) return b;
            return null;
        }

        public Size IconSize { get { return iconSize; } set { iconSize = value; Changed(); } }

        /// <summary>Starts a new group: a separator is drawn before the item.</summary>
        public bool BeginGroup { get { return beginGroup; } set { beginGroup = value; Changed(); } }

        public bool Checked { get { return check; } set { check = value; Changed(); } }

        public bool Enabled { get { return enabled; } set { enabled = value; Changed(); } }

        public bool Visible { get { return visible; } set { visible = value; Changed(); } }

        public string ToolTipText { get; set; }

        protected internal virtual void OnActivate(EventArgs e)
        {
            if (Activate != null) Activate(this, e);
        }

        internal void Changed()
        {
            if (Bar != null) Bar.Invalidate();
        }
    }

    /// <summary>Space between a button's border and its content; a class, so that the designer's
    /// <c>Padding.Left = 1</c> sets it in place.</summary>
    public class ItemPadding
    {
        private readonly ToolbarItemBase item;
        private int left = 2, top = 2, right = 2, bottom = 2;

        internal ItemPadding(ToolbarItemBase item) { this.item = item; }

        public int Left { get { return left; } set { left = value; item.Changed(); } }
        public int Top { get { return top; } set { top = value; item.Changed(); } }
        public int Right { get { return right; } set { right = value; item.Changed(); } }
        public int Bottom { get { return bottom; } set { bottom = value; item.Changed(); } }
    }

    /// <summary>A toolbar button: its icon (or the bar's ImageList image), its text, or both.</summary>
    public class ButtonItem : ToolbarItemBase
    {
        private int imageIndex = -1;

        public ButtonItem() { Padding = new ItemPadding(this); }

        public ItemPadding Padding { get; private set; }

        public int ImageIndex { get { return imageIndex; } set { imageIndex = value; Changed(); } }
    }

    /// <summary>A menu entry; with MenuItems of its own it opens a submenu.</summary>
    public class MenuButtonItem : ToolbarItemBase
    {
        public MenuButtonItem() { MenuItems = new MenuItemCollection(); }

        public Shortcut Shortcut { get; set; }

        public MenuItemCollection MenuItems { get; private set; }
    }

    /// <summary>A title of a menu bar; a click drops its menu down.</summary>
    public class MenuBarItem : ToolbarItemBase
    {
        public MenuBarItem() { MenuItems = new MenuItemCollection(); }

        public MenuItemCollection MenuItems { get; private set; }
    }

    /// <summary>A menu that is not shown on its bar: MenuBar.SetSandBarMenu shows it on a
    /// control's right click.</summary>
    public class ContextMenuBarItem : MenuBarItem
    {
    }

    public class MenuItemCollection : Collection<MenuButtonItem>
    {
        public void AddRange(MenuButtonItem[] items)
        {
            foreach (MenuButtonItem item in items) Add(item);
        }
    }

    /// <summary>The items of a toolbar; adding or removing one repaints the bar.</summary>
    public class ToolbarItemCollection : Collection<ToolbarItemBase>
    {
        private readonly ToolBar bar;

        internal ToolbarItemCollection(ToolBar bar) { this.bar = bar; }

        public void AddRange(ToolbarItemBase[] items)
        {
            foreach (ToolbarItemBase item in items) Add(item);
        }

        protected override void InsertItem(int index, ToolbarItemBase item)
        {
            base.InsertItem(index, item);
            item.Bar = bar;
            bar.Invalidate();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Bar = null;
            base.RemoveItem(index);
            bar.Invalidate();
        }
    }
}
