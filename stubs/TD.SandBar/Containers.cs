// Stand-in for the third-party TD.SandBar toolbar and menu library (not available here), written
// for this project on Windows Forms with only the members the program uses. This file: the
// containers that dock the bars at a side of a form, their manager, and the renderer base class.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace TD.SandBar
{
    /// <summary>Ties a form to the containers at its four sides.</summary>
    public class SandBarManager : Component
    {
        public ToolBarContainer TopContainer { get; set; }
        public ToolBarContainer BottomContainer { get; set; }
        public ToolBarContainer LeftContainer { get; set; }
        public ToolBarContainer RightContainer { get; set; }
        public Form OwnerForm { get; set; }
    }

    /// <summary>Docked at a side of the form, it stacks its bars by DockLine (one under another
    /// on the top or bottom, side by side on the left or right), stretches them across, and
    /// takes the size they need: none when it holds no bar.</summary>
    public class ToolBarContainer : Control
    {
        public SandBarManager Manager { get; set; }

        protected override void OnLayout(LayoutEventArgs e)
        {
            bool side = Dock == DockStyle.Left || Dock == DockStyle.Right;
            var bars = new List<Control>();
            foreach (Control c in Controls)
                if (c.Visible || !Visible) bars.Add(c);
            bars.Sort((a, b) =>
            {
                int d = Line(a).CompareTo(Line(b));
                return d != 0 ? d : side ? a.Left.CompareTo(b.Left) : a.Top.CompareTo(b.Top);
            });
            int pos = 0;
            foreach (Control c in bars)
            {
                if (side) c.SetBounds(pos, 0, c.Width, Height);
                else c.SetBounds(0, pos, Width, c.Height);
                pos += side ? c.Width : c.Height;
            }
            if (side) Width = pos;
            else Height = pos;
        }

        private static int Line(Control c)
        {
            ToolBar bar = c as ToolBar;
            return bar == null ? 0 : bar.DockLine;
        }

        protected override void OnVisibleChanged(System.EventArgs e)
        {
            base.OnVisibleChanged(e);
            PerformLayout();
        }
    }

    /// <summary>Base class of a renderer; the program only derives one from it and never uses it,
    /// and the bars here draw themselves.</summary>
    public class Office2003Renderer
    {
    }
}
