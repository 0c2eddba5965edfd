// Stand-in for the third-party TD.SandBar toolbar and menu library (not available here), written
// for this project on Windows Forms with only the members the program uses. This file: the
// toolbar, which draws its items in a row (a column on a side container), shows their tooltips,
// on a click raises the item's Activate and the bar's ButtonClick, and drops down at its end the
// items that do not fit; and the menu bar, whose titles drop down their menus, whose shortcuts
// work on its form, and which gives controls a context menu.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace TD.SandBar
{
    public class ToolBar : Control
    {
        private const int Separator = 6, Border = 3;
        private static readonly Color HotColor = Color.FromArgb(255, 238, 194);
        private static readonly Color CheckedColor = Color.FromArgb(255, 192, 111);
        private static readonly Color PressedColor = Color.FromArgb(254, 128, 62);
        private static readonly Color FrameColor = Color.FromArgb(0, 0, 128);

        private readonly ToolTip tip = new ToolTip();
        private readonly Timer tipTimer = new Timer { Interval = 500 };
        private ImageList imageList;
        private ToolbarItemBase hot, pressed, open;
        private ContextMenuStrip dropDown;
        private readonly ButtonItem more = new ButtonItem { Text = "»" }; // the overflow's button

        public ToolBar()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint |
                     ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.Selectable, false);
            Buttons = new ToolbarItemCollection(this);
            AllowHorizontalDock = true;
            Dock = DockStyle.Top; // where the designer sets no other; a container places its bars itself
            tipTimer.Tick += delegate { tipTimer.Stop(); ShowTip(); };
        }

        public event ToolBarItemEventHandler ButtonClick;

        public ToolbarItemCollection Buttons { get; private set; }

        /// <summary>Bars here are never dragged, so these only keep what the designer set;
        /// DockLine orders the bars of a ToolBarContainer.</summary>
        public bool AllowHorizontalDock { get; set; }
        public int DockLine { get; set; }
        public Guid Guid { get; set; }

        /// <summary>Images for the buttons that have an ImageIndex and no Icon.</summary>
        public ImageList ImageList { get { return imageList; } set { imageList = value; Invalidate(); } }

        protected override Size DefaultSize { get { return new Size(200, 26); } }

        private bool Vertical
        {
            get { return Parent is ToolBarContainer && (Parent.Dock == DockStyle.Left || Parent.Dock == DockStyle.Right); }
        }

        protected virtual void OnButtonClick(ToolBarItemEventArgs e)
        {
            if (ButtonClick != null) ButtonClick(this, e);
        }

        private Image ImageOf(ToolbarItemBase item, out Size size)
        {
            size = item.IconSize;
            if (item.IconBitmap != null) return item.IconBitmap;
            ButtonItem b = item as ButtonItem;
            if (b != null && imageList != null && b.ImageIndex >= 0 && b.ImageIndex < imageList.Images.Count)
            {
                size = imageList.ImageSize;
                return imageList.Images[b.ImageIndex];
            }
            return null;
        }

        /// <summary>The item's text; an item with neither icon nor text shows its tooltip, wrapped.</summary>
        private string LabelOf(ToolbarItemBase item, Image img, out TextFormatFlags wrap)
        {
            wrap = TextFormatFlags.Left;
            if (item.Text.Length > 0 || img != null || item.ToolTipText == null) return item.Text;
            wrap = TextFormatFlags.WordBreak | TextFormatFlags.HorizontalCenter;
            return item.ToolTipText;
        }

        private Size ContentSize(ToolbarItemBase item)
        {
            Size img;
            TextFormatFlags wrap;
            Image image = ImageOf(item, out img);
            string label = LabelOf(item, image, out wrap);
            if (image == null) img = Size.Empty;
            Size txt = label.Length == 0 ? Size.Empty : wrap == TextFormatFlags.Left ? TextRenderer.MeasureText(label, Font)
                : TextRenderer.MeasureText(label, Font, new Size(Vertical ? Width - 12 - 2 * Border : 64, 0), wrap);
            int gap = img.Width > 0 && txt.Width > 0 ? 4 : 0;
            return new Size(Math.Max(img.Width + gap + txt.Width, 8), Math.Max(Math.Max(img.Height, txt.Height), 8));
        }

        /// <summary>The bounds of the shown items, in order, and where the separators go; when
        /// they do not fit, the overflow's button at the end and the items it holds.</summary>
        private List<KeyValuePair<ToolbarItemBase, Rectangle>> Arrange(List<int> separators, List<ToolbarItemBase> hidden = null)
        {
            var list = new List<KeyValuePair<ToolbarItemBase, Rectangle>>();
            bool vertical = Vertical;
            int pos = 2;
            foreach (ToolbarItemBase item in Buttons)
            {
                if (!item.Visible || item is ContextMenuBarItem) continue;
                if (item.BeginGroup && list.Count > 0)
                {
                    if (separators != null) separators.Add(pos + Separator / 2);
                    pos += Separator;
                }
                Size c = ContentSize(item);
                ButtonItem b = item as ButtonItem;
                int padH = b == null ? 4 : b.Padding.Left + b.Padding.Right;
                int padV = b == null ? 4 : b.Padding.Top + b.Padding.Bottom;
                Rectangle r = vertical
                    ? new Rectangle(2, pos, Width - 4, c.Height + padV + 2 * Border)
                    : new Rectangle(pos, 2, c.Width + padH + 2 * Border, Height - 4);
                list.Add(new KeyValuePair<ToolbarItemBase, Rectangle>(item, r));
                pos += vertical ? r.Height : r.Width;
            }
            int end = (vertical ? Height : Width) - 2;
            if (pos <= end) return list;
            Size m = ContentSize(more);
            end -= (vertical ? m.Height : m.Width) + 4 + 2 * Border;
            while (list.Count > 0 && (vertical ? list[list.Count - 1].Value.Bottom : list[list.Count - 1].Value.Right) > end)
            {
                if (hidden != null) hidden.Insert(0, list[list.Count - 1].Key);
                list.RemoveAt(list.Count - 1);
            }
            pos = list.Count == 0 ? 0 : vertical ? list[list.Count - 1].Value.Bottom : list[list.Count - 1].Value.Right;
            if (separators != null) separators.RemoveAll(s => s > pos);
            list.Add(new KeyValuePair<ToolbarItemBase, Rectangle>(more, vertical
                ? new Rectangle(2, end, Width - 4, Height - 2 - end) : new Rectangle(end, 2, Width - 2 - end, Height - 4)));
            return list;
        }

        private ToolbarItemBase ItemAt(Point p, out Rectangle bounds)
        {
            foreach (var pair in Arrange(null))
                if (pair.Value.Contains(p)) { bounds = pair.Value; return pair.Key; }
            bounds = Rectangle.Empty;
            return null;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            var separators = new List<int>();
            var items = Arrange(separators);
            bool vertical = Vertical;
            using (var pen = new Pen(SystemColors.ControlDark))
            {
                foreach (int s in separators)
                {
                    if (vertical) g.DrawLine(pen, 4, s, Width - 5, s);
                    else g.DrawLine(pen, s, 4, s, Height - 5);
                }
                if (vertical) g.DrawLine(pen, Width - 1, 0, Width - 1, Height - 1);
                else g.DrawLine(pen, 0, Height - 1, Width - 1, Height - 1);
            }
            foreach (var pair in items) DrawItem(g, pair.Key, pair.Value);
        }

        private void DrawItem(Graphics g, ToolbarItemBase item, Rectangle r)
        {
            Color fill = Color.Empty;
            if (item == open || (item == pressed && item == hot)) fill = PressedColor;
            else if (item.Checked) fill = CheckedColor;
            else if (item == hot && item.Enabled) fill = HotColor;
            if (!fill.IsEmpty)
            {
                using (var brush = new SolidBrush(fill)) g.FillRectangle(brush, r);
                using (var pen = new Pen(FrameColor)) g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1);
            }

            Size c = ContentSize(item);
            int x = r.X + (r.Width - c.Width) / 2, y = r.Y + (r.Height - c.Height) / 2;
            Size imgSize;
            Image img = ImageOf(item, out imgSize);
            if (img != null)
            {
                var dest = new Rectangle(x, r.Y + (r.Height - imgSize.Height) / 2, imgSize.Width, imgSize.Height);
                if (item.Enabled) g.DrawImage(img, dest);
                else
                    using (var attributes = new ImageAttributes())
                    {
                        // grey, half transparent
                        attributes.SetColorMatrix(new ColorMatrix(new[] {
                            new[] { 0.3f, 0.3f, 0.3f, 0, 0 }, new[] { 0.59f, 0.59f, 0.59f, 0, 0 },
                            new[] { 0.11f, 0.11f, 0.11f, 0, 0 }, new[] { 0, 0, 0, 0.5f, 0 }, new[] { 0, 0, 0, 0, 1f } }));
                        g.DrawImage(img, dest, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attributes);
                    }
                x += imgSize.Width + 4;
            }
            TextFormatFlags wrap;
            string label = LabelOf(item, img, out wrap);
            if (label.Length > 0)
                TextRenderer.DrawText(g, label, Font, new Rectangle(x, r.Y, wrap == TextFormatFlags.Left ? r.Right - x : c.Width, r.Height),
                    item.Enabled ? ForeColor : SystemColors.GrayText, wrap | TextFormatFlags.VerticalCenter);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            Rectangle r;
            ToolbarItemBase item = ItemAt(e.Location, out r);
            if (item == hot) return;
            hot = item;
            HideTip();
            if (item != null) tipTimer.Start();
            Invalidate();
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            hot = null;
            HideTip();
            Invalidate();
        }

        /// <summary>The tooltip of the item under the mouse, shown below it.</summary>
        private void ShowTip()
        {
            Rectangle r;
            if (hot == null || open != null || string.IsNullOrEmpty(hot.ToolTipText)) return;
            if (ItemAt(PointToClient(MousePosition), out r) != hot) return;
            tip.Show(hot.ToolTipText, this, r.Left, r.Bottom + 2, 5000);
        }

        private void HideTip()
        {
            tipTimer.Stop();
            tip.Hide(this);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            HideTip();
            if (e.Button != MouseButtons.Left) return;
            Rectangle r;
            ToolbarItemBase item = ItemAt(e.Location, out r);
            if (item == null || !item.Enabled) return;
            if (item is MenuBarItem || item == more) ShowMenu(item, r);
            else pressed = item;
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            ToolbarItemBase was = pressed;
            if (was == null) return;
            pressed = null;
            Invalidate();
            Rectangle r;
            if (ItemAt(e.Location, out r) != was || !was.Enabled) return;
            was.OnActivate(EventArgs.Empty);
            OnButtonClick(new ToolBarItemEventArgs(was));
        }

        private void ShowMenu(ToolbarItemBase item, Rectangle r)
        {
            if (dropDown == null)
            {
                dropDown = new ContextMenuStrip();
                dropDown.Closed += delegate { open = null; Invalidate(); };
            }
            if (item == more) FillOverflow(dropDown.Items);
            else MenuBar.Fill(dropDown.Items, ((MenuBarItem)item).MenuItems);
            if (dropDown.Items.Count == 0) return;
            open = item;
            dropDown.Show(this, Vertical ? new Point(r.Right, r.Top) : new Point(r.Left, r.Bottom));
        }

        /// <summary>The entries of the items that do not fit, as they are now; a click on one
        /// does what a click on the item does.</summary>
        private void FillOverflow(ToolStripItemCollection entries)
        {
            entries.Clear();
            var hidden = new List<ToolbarItemBase>();
            Arrange(null, hidden);
            foreach (ToolbarItemBase item in hidden)
            {
                if (item.BeginGroup && entries.Count > 0) entries.Add(new ToolStripSeparator());
                Size size;
                var entry = new ToolStripMenuItem(item.Text.Length > 0 ? item.Text : item.ToolTipText, ImageOf(item, out size));
                entry.Checked = item.Checked;
                entry.Enabled = item.Enabled;
                MenuBarItem menu = item as MenuBarItem;
                if (menu != null) MenuBar.Fill(entry.DropDownItems, menu.MenuItems);
                else
                {
                    ToolbarItemBase target = item;
                    entry.Click += delegate { target.OnActivate(EventArgs.Empty); OnButtonClick(new ToolBarItemEventArgs(target)); };
                }
                entries.Add(entry);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                tipTimer.Dispose();
                tip.Dispose();
                if (dropDown != null) dropDown.Dispose();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>A toolbar of MenuBarItems. The shortcuts of its menus (shown in them, and also
    /// those of hidden menus) work while its form is active.</summary>
    public class MenuBar : ToolBar
    {
        private Form form;

        /// <summary>Shows the menu's items when the control is right-clicked.</summary>
        public void SetSandBarMenu(Control control, ContextMenuBarItem menu)
        {
            var strip = new ContextMenuStrip();
            control.MouseUp += delegate(object sender, MouseEventArgs e)
            {
                if (e.Button != MouseButtons.Right || !menu.Enabled) return;
                Fill(strip.Items, menu.MenuItems);
                if (strip.Items.Count > 0) strip.Show(control, e.Location);
            };
            control.Disposed += delegate { strip.Dispose(); };
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            Form f = FindForm();
            if (f == form) return;
            if (form != null) form.KeyDown -= FormKeyDown;
            form = f;
            if (form == null) return;
            form.KeyPreview = true;
            form.KeyDown += FormKeyDown;
        }

        private void FormKeyDown(object sender, KeyEventArgs e)
        {
            foreach (ToolbarItemBase b in Buttons)
            {
                MenuBarItem menu = b as MenuBarItem;
                MenuButtonItem item = menu == null || !menu.Enabled ? null : Find(menu.MenuItems, (Shortcut)e.KeyData);
                if (item == null) continue;
                e.Handled = true;
                e.SuppressKeyPress = true;
                item.OnActivate(EventArgs.Empty);
                return;
            }
        }

        private static MenuButtonItem Find(MenuItemCollection items, Shortcut key)
        {
            foreach (MenuButtonItem item in items)
            {
                if (!item.Enabled) continue;
                if (item.Shortcut == key && key != Shortcut.None) return item;
                MenuButtonItem sub = Find(item.MenuItems, key);
                if (sub != null) return sub;
            }
            return null;
        }

        /// <summary>Builds the menu entries of the shown items as they are now.</summary>
        internal static void Fill(ToolStripItemCollection entries, MenuItemCollection items)
        {
            entries.Clear();
            foreach (MenuButtonItem item in items)
            {
                if (!item.Visible) continue;
                if (item.BeginGroup && entries.Count > 0) entries.Add(new ToolStripSeparator());
                var entry = new ToolStripMenuItem(item.Text, item.IconBitmap);
                entry.Checked = item.Checked;
                entry.Enabled = item.Enabled;
                if (item.Shortcut != Shortcut.None) entry.ShortcutKeyDisplayString = ShortcutText(item.Shortcut);
                if (item.MenuItems.Count > 0) Fill(entry.DropDownItems, item.MenuItems);
                else
                {
                    MenuButtonItem target = item;
                    entry.Click += delegate { target.OnActivate(EventArgs.Empty); };
                }
                entries.Add(entry);
            }
        }

        private static string ShortcutText(Shortcut shortcut)
        {
            Keys keys = (Keys)shortcut, code = keys & Keys.KeyCode;
            string text = "";
            if ((keys & Keys.Control) != 0) text += "Ctrl+";
            if ((keys & Keys.Shift) != 0) text += "Mayús+";
            if ((keys & Keys.Alt) != 0) text += "Alt+";
            if (code >= Keys.D0 && code <= Keys.D9) return text + (char)('0' + (code - Keys.D0));
            return text + code;
        }
    }
}
