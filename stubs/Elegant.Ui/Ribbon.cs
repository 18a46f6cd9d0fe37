// Stand-in for Elegant.Ui: the ribbon shown as plain WinForms tabs -- Ribbon is a TabControl,
// RibbonTabPage a TabPage that lines its groups up left to right, RibbonGroup a captioned panel
// that stacks its controls in columns; the application menu is a popup opened from a "File" button.
using System;
using System.ComponentModel;
using System.Drawing;
using WF = System.Windows.Forms;

namespace Elegant.Ui
{
    public class Ribbon : WF.TabControl, Control
    {
        ApplicationMenu appMenu;
        WF.Button appButton;
        const int PageHeight = 104;
        /// <summary>Every tab page in the order it was added, also those hidden (taken off the tabs).</summary>
        readonly System.Collections.Generic.List<RibbonTabPage> pages = new System.Collections.Generic.List<RibbonTabPage>();
        public Ribbon() { Dock = WF.DockStyle.Top; Multiline = true; Height = 128; }
        /// <summary>The tabs wrap onto more rows; the ribbon grows so that its pages keep their height.</summary>
        protected override void OnLayout(WF.LayoutEventArgs e)
        {
            base.OnLayout(e);
            int want = Height - DisplayRectangle.Height + PageHeight;
            if (IsHandleCreated && DisplayRectangle.Height > 0 && want != Height) Height = want;
        }
        protected override void OnControlAdded(WF.ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is RibbonTabPage p && !pages.Contains(p)) { pages.Add(p); p.Owner = this; }
        }
        /// <summary>A hidden tab page is taken off the tabs, and put back in its place when shown again.</summary>
        internal void ShowPage(RibbonTabPage p, bool show)
        {
            if (!show) { if (TabPages.Contains(p)) TabPages.Remove(p); return; }
            if (TabPages.Contains(p)) return;
            int at = 0;
            foreach (var q in pages) { if (q == p) break; if (TabPages.Contains(q)) at++; }
            TabPages.Insert(at, p);
        }
        public string Id { get; set; }
        public WF.TabPage CurrentTabPage { get => SelectedTab; set => SelectedTab = value; }
        public ApplicationMenu ApplicationMenu { get => appMenu; set { appMenu = value; if (value != null) value.Ribbon = this; PlaceAppButton(); } }
        protected override void OnParentChanged(EventArgs e) { base.OnParentChanged(e); PlaceAppButton(); }
        WF.Panel appBar;
        /// <summary>The application button ("File") stands on a bar of its own above the tabs, where no tab lies under it.</summary>
        void PlaceAppButton()
        {
            if (appMenu == null || Parent == null) return;
            if (appButton == null)
            {
                appButton = new WF.Button { Text = "File", AutoSize = true, MinimumSize = new Size(48, 0), Location = new Point(2, 1), TabStop = false };
                appButton.Click += (s, e) => appMenu?.Show(appButton);
                appBar = new WF.Panel { Dock = WF.DockStyle.Top, Height = appButton.PreferredSize.Height + 2 };
                appBar.Controls.Add(appButton);
            }
            // docked before the ribbon (further back), so that it lies above it
            if (appBar.Parent != Parent) { Parent.Controls.Add(appBar); Parent.Controls.SetChildIndex(appBar, Parent.Controls.GetChildIndex(this) + 1); }
        }
    }

    public class RibbonTabPage : WF.TabPage, Control
    {
        internal Ribbon Owner;
        bool shown = true;
        /// <summary>As the library's tab: a hidden page is not offered among the ribbon's tabs.</summary>
        public new bool Visible { get => shown; set { if (shown == value) return; shown = value; Owner?.ShowPage(this, value); } }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        /// <summary>Lines the visible groups up from left to right, in the order they were added. Where they
        /// are wider than the page, groups from the right are collapsed into a button that opens them, as
        /// the library does when its window is narrow.</summary>
        protected override void OnLayout(WF.LayoutEventArgs e)
        {
            base.OnLayout(e);
            var items = new System.Collections.Generic.List<WF.Control>();
            foreach (var c in order)
                if (c.Parent == this && c.Visible && (c is RibbonGroup || c is Separator || c is ButtonGroup)) items.Add(c);
            foreach (var c in items)
                if (c.Height != ClientSize.Height - 4 && ClientSize.Height > 10) c.Height = ClientSize.Height - 4;
            int total = 2;
            foreach (var c in items) total += (c is RibbonGroup g ? g.FullWidth() : c.Width) + 2;
            var fold = new System.Collections.Generic.HashSet<RibbonGroup>();
            for (int i = items.Count - 1; i >= 0 && total > ClientSize.Width && ClientSize.Width > 0; i--)
                if (items[i] is RibbonGroup g) { fold.Add(g); total -= g.FullWidth() - g.FoldedWidth(); }
            int x = 2;
            foreach (var c in items)
            {
                if (c is RibbonGroup g) g.Collapsed = fold.Contains(g);
                var rg = c as RibbonGroup;
                if (rg != null && rg.Opened)
                {
                    // an opened collapsed group lies over its neighbours, within the page
                    c.Location = new Point(Math.Max(0, Math.Min(x, ClientSize.Width - c.Width)), 2);
                    c.BringToFront();
                    x += rg.FoldedWidth() + 2;
                }
                else { c.Location = new Point(x, 2); x += c.Width + 2; }
            }
        }
        /// <summary>The groups in the order they were added (the order of Controls follows the z-order, which an opened group changes).</summary>
        readonly System.Collections.Generic.List<WF.Control> order = new System.Collections.Generic.List<WF.Control>();
        protected override void OnControlAdded(WF.ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (!order.Contains(e.Control)) { order.Add(e.Control); e.Control.VisibleChanged += (s, a) => PerformLayout(); }
        }
    }

    /// <summary>A captioned group that stacks its controls top-down in columns, as a ribbon group does.</summary>
    public class RibbonGroup : WF.Panel, Control
    {
        const int CaptionHeight = 16;
        public RibbonGroup() { SetStyle(WF.ControlStyles.ResizeRedraw, true); Width = 60; Height = 96; }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public RibbonGroupState State { get; set; }
        [Browsable(true)] public override string Text { get => base.Text; set { base.Text = value; Invalidate(); } }
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages());
        public ControlImages SmallImages => small ?? (small = new ControlImages());
        WF.Button foldButton;
        bool collapsed, opened;
        /// <summary>Collapsed: the group shows only a button with its caption, which opens the group over its neighbours.</summary>
        internal bool Collapsed
        {
            get => collapsed;
            set
            {
                if (collapsed == value) return;
                collapsed = value; opened = false;
                if (value && foldButton == null)
                {
                    foldButton = new WF.Button { Text = Text + " \u25BE", TabStop = false };
                    foldButton.Click += (s, e) => { opened = !opened; PerformLayout(); Parent?.PerformLayout(); };
                    Controls.Add(foldButton);
                    Controls.SetChildIndex(foldButton, 0);
                }
                if (foldButton != null) foldButton.Visible = value;
                PerformLayout();
            }
        }
        internal bool Opened => collapsed && opened;
        internal int FoldedWidth() => (foldButton?.Width ?? TextRenderer(Text + " \u25BE") + 16) + 6;
        internal int FullWidth() => Arrange(false, 3);
        /// <summary>Stacks the controls from x0 in columns; with apply, places them and returns the group's width.</summary>
        int Arrange(bool apply, int x0)
        {
            int h = Math.Max(20, Height - CaptionHeight - 4), x = x0, y = 2, colW = 0;
            // an input box's label (LabelText) stands to its left, the two one item
            var lead = new System.Collections.Generic.Dictionary<WF.Control, int>();
            foreach (WF.Control c in Controls) if (c is SideLabel s && s.Visible) lead[s.Editor] = s.Width;
            for (int i = 0; i < Controls.Count; i++)
            {
                var c = Controls[i];
                if (c == foldButton || !c.Visible || c is SideLabel) continue;
                lead.TryGetValue(c, out int l);
                if (y > 2 && y + c.Height > h) { x += colW + 3; y = 2; colW = 0; }
                if (apply) c.Location = new Point(x + l, y);
                y += c.Height + 1;
                colW = Math.Max(colW, l + c.Width);
            }
            return Math.Max(x + colW + 3, TextRenderer(Text) + 8);
        }
        protected override void OnLayout(WF.LayoutEventArgs e)
        {
            base.OnLayout(e);
            int w;
            if (!collapsed) w = Arrange(true, 3);
            else
            {
                foldButton.Location = new Point(3, 2);
                if (opened) w = Arrange(true, foldButton.Right + 3);
                else
                {
                    // folded: the group's controls lie outside it, unseen, until it is opened
                    foreach (WF.Control c in Controls) if (c != foldButton) c.Location = new Point(-10000, 2);
                    w = FoldedWidth();
                }
            }
            if (Width != w) Width = w;
        }
        static int TextRenderer(string s) => string.IsNullOrEmpty(s) ? 0 : WF.TextRenderer.MeasureText(s, WF.Control.DefaultFont).Width;
        protected override void OnControlAdded(WF.ControlEventArgs e)
        {
            base.OnControlAdded(e);
            // a button or label is as wide as its caption, so that the caption is read whole
            if (e.Control is WF.Label l && !(l is SideLabel)) l.AutoSize = true;
            // a box in a ribbon group is narrow, as the library draws it
            if ((e.Control is WF.TextBoxBase || e.Control is WF.ComboBox || e.Control is WF.UpDownBase) && e.Control.Width > 80) e.Control.Width = 80;
            if (e.Control is WF.ButtonBase b) { b.AutoSize = true; b.MinimumSize = new Size(0, 23); b.MaximumSize = new Size(0, 23); }
            e.Control.VisibleChanged += (s, a) => PerformLayout(); e.Control.SizeChanged += (s, a) => PerformLayout();
            if (e.Control is WF.ButtonBase && e.Control != foldButton)
                e.Control.Click += (s, a) => { if (opened) BeginInvoke(new Action(() => { opened = false; PerformLayout(); Parent?.PerformLayout(); })); };
        }
        protected override void OnPaint(WF.PaintEventArgs e)
        {
            base.OnPaint(e);
            var r = new Rectangle(0, Height - CaptionHeight, Width, CaptionHeight);
            WF.TextRenderer.DrawText(e.Graphics, Text, Font, r, SystemColors.GrayText, WF.TextFormatFlags.HorizontalCenter | WF.TextFormatFlags.VerticalCenter);
            using (var pen = new Pen(SystemColors.ControlLight)) e.Graphics.DrawLine(pen, Width - 1, 2, Width - 1, Height - 2);
        }
    }

    /// <summary>A set of tab pages shown only for some task; here it only keeps its pages and caption.</summary>
    public class RibbonContextualTabGroup : Component
    {
        public RibbonContextualTabGroup() { }
        public RibbonContextualTabGroup(IContainer container) { container?.Add(this); }
        public string Id { get; set; }
        public string Text { get; set; }
        public Color Color { get; set; }
        public bool Visible { get; set; }
        public System.Collections.Generic.List<RibbonTabPage> TabPages { get; } = new System.Collections.Generic.List<RibbonTabPage>();
    }

    /// <summary>The ribbon's file menu: its items on the left, a right pane, and an exit button.</summary>
    public class ApplicationMenu : PopupMenu
    {
        public ApplicationMenu() { }
        public ApplicationMenu(IContainer container) : base(container) { }
        public WF.Control RightPaneControl { get; set; }
        public event EventHandler ExitButtonClick;
        public event EventHandler OptionsButtonClick;
        /// <summary>The ribbon that opens this menu; its form is closed on Exit.</summary>
        internal Ribbon Ribbon;
        protected override WF.Control CreateContent()
        {
            var left = base.CreateContent();
            var all = new WF.TableLayoutPanel { ColumnCount = 2, RowCount = 2, AutoSize = true };
            left.Parent?.Controls.Remove(left);
            all.Controls.Add(left, 0, 0);
            if (RightPaneControl != null) { RightPaneControl.Parent?.Controls.Remove(RightPaneControl); if (RightPaneControl.Width < 200) RightPaneControl.Size = new Size(250, Math.Max(left.Height, 200)); all.Controls.Add(RightPaneControl, 1, 0); }
            var exit = new WF.Button { Text = "Exit", AutoSize = true, Anchor = WF.AnchorStyles.Right };
            exit.Click += (s, e) => { Hide(); ExitButtonClick?.Invoke(this, EventArgs.Empty); Ribbon?.FindForm()?.Close(); };
            all.Controls.Add(exit, 1, 1);
            all.Size = all.PreferredSize;
            return all;
        }
    }

    public class ApplicationMenuRightPanePopupMenu : PopupMenu
    {
        public ApplicationMenuRightPanePopupMenu() { }
        public ApplicationMenuRightPanePopupMenu(IContainer container) : base(container) { }
    }

    public class RecentDocumentsControlItemClickEventArgs : EventArgs
    {
        public RecentDocumentsControlItemClickEventArgs(object item) { Item = item; }
        public object Item { get; }
    }

    /// <summary>A list of recent documents; a click on one raises ItemClick with it.</summary>
    public class RecentDocumentsControl : WF.ListBox, Control
    {
        public string Id { get; set; }
        public event EventHandler<RecentDocumentsControlItemClickEventArgs> ItemClick;
        protected override void OnMouseClick(WF.MouseEventArgs e)
        {
            base.OnMouseClick(e);
            int i = IndexFromPoint(e.Location);
            if (i >= 0 && i < Items.Count) ItemClick?.Invoke(this, new RecentDocumentsControlItemClickEventArgs(Items[i]));
        }
    }

    /// <summary>Gives its form the library's frame; here the form keeps its own frame.</summary>
    public class FormFrameSkinner : Component
    {
        public FormFrameSkinner() { }
        public FormFrameSkinner(IContainer container) { container?.Add(this); }
        public WF.Form Form { get; set; }
        public bool AllowGlass { get; set; } = true;
    }

    /// <summary>A bar of navigation buttons: a panel that stacks its controls.</summary>
    public class NavigationBar : WF.Panel, Control
    {
        public string Id { get; set; }
    }
}
