// Stand-in for Dotnetrix.Controls, a third-party tab control library that can't be had here: TabControlEX,
// TabPageEX and TabPageChangeEventArgs over the WinForms TabControl, with only the members PopMM calls. The tab
// headers are painted in TabColor, the selected one in SelectedTabColor, their text in the control's ForeColor.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Dotnetrix.Controls
{
    public class TabControlEX : TabControl
    {
        Color tabColor = SystemColors.Control;
        Color selectedTabColor = SystemColors.Window;

        public TabControlEX()
        {
            DrawMode = TabDrawMode.OwnerDrawFixed;
        }

        /// <summary>Raised before another tab is shown; NextTab is that tab.</summary>
        public event EventHandler<TabPageChangeEventArgs> SelectedIndexChanging;

        public Color TabColor
        {
            get { return tabColor; }
            set { tabColor = value; Invalidate(); }
        }

        public Color SelectedTabColor
        {
            get { return selectedTabColor; }
            set { selectedTabColor = value; Invalidate(); }
        }

        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            base.OnSelecting(e);
            if (!e.Cancel && SelectedIndexChanging != null) SelectedIndexChanging(this, new TabPageChangeEventArgs(e.TabPage));
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            using (Brush back = new SolidBrush(e.Index == SelectedIndex ? selectedTabColor : tabColor))
                e.Graphics.FillRectangle(back, e.Bounds);
            TextRenderer.DrawText(e.Graphics, TabPages[e.Index].Text, Font, e.Bounds, ForeColor);
            base.OnDrawItem(e);
        }
    }

    public class TabPageEX : TabPage
    {
    }

    public class TabPageChangeEventArgs : EventArgs
    {
        readonly TabPage nextTab;

        public TabPageChangeEventArgs(TabPage nextTab)
        {
            this.nextTab = nextTab;
        }

        public TabPage NextTab
        {
            get { return nextTab; }
        }
    }
}
