// Stand-in for Elegant.Ui: popups and the buttons that open them (DropDown, SplitButton),
// shown through a WinForms ToolStripDropDown that hosts the popup's controls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using WF = System.Windows.Forms;

namespace Elegant.Ui
{
    /// <summary>A popup window that opens beside its owner and holds some content.</summary>
    public class Popup : Component, System.ComponentModel.ISupportInitialize
    {
        // designer code brackets its set-up with BeginInit/EndInit; there is nothing to defer here
        void System.ComponentModel.ISupportInitialize.BeginInit() { }
        void System.ComponentModel.ISupportInitialize.EndInit() { }

        WF.ToolStripDropDown drop, last;
        public Popup() { }
        public Popup(IContainer container) { container?.Add(this); }
        public Font Font { get; set; }
        public Size Size { get; set; } = new Size(100, 100);
        public PopupPlacementMode PlacementMode { get; set; }
        public bool KeepPopupsWithOffsetPlacementWithinPlacementArea { get; set; }
        /// <summary>Shift of the popup from the place it opens at.</summary>
        public Size PlacementOffset { get; set; }
        public bool IsOpen => drop != null && drop.Visible;
        public bool Visible { get => IsOpen; set { if (!value) Hide(); } }

        /// <summary>The control shown inside the popup.</summary>
        protected virtual WF.Control CreateContent() => new WF.Panel { Size = Size };

        public void Show(WF.Control owner) => Show(owner, PlacementMode == PopupPlacementMode.AdjacentRight || PlacementMode == PopupPlacementMode.Right
            ? new Point(owner.Width, 0) : new Point(0, owner.Height));
        public void Show(WF.Control owner, Point location)
        {
            Hide();
            Release();
            var content = CreateContent();
            if (Font != null) content.Font = Font;
            last = drop = new WF.ToolStripDropDown { Padding = WF.Padding.Empty };
            // the host keeps the content's font (by default it gives it the drop-down's), in which its items were measured
            var host = new WF.ToolStripControlHost(content) { Font = content.Font, Margin = WF.Padding.Empty, Padding = WF.Padding.Empty, AutoSize = false, Size = content.Size };
            // Mono's host disposes its control from its finalizer too, on the finalizer thread, where the control's double
            // buffer is then freed twice (an unhandled NullReferenceException); the content is shown again by the next host
            GC.SuppressFinalize(host);
            drop.Items.Add(host);
            drop.Closed += (s, e) => OnClosed();
            location += PlacementOffset;
            if (owner != null) drop.Show(owner, location); else drop.Show(location);
        }
        public void Show(Point screenLocation) => Show(null, screenLocation);
        public void Hide() { if (drop != null) { var d = drop; drop = null; d.Close(); } }
        /// <summary>Disposes the drop-down shown last, once closed, when the popup shows again or is disposed; its content is taken out first.</summary>
        void Release() { if (last == null) return; last.Items.Clear(); last.Dispose(); last = null; }
        protected override void Dispose(bool disposing) { if (disposing) { Hide(); Release(); } base.Dispose(disposing); }
        protected virtual void OnClosed() { }
    }

    /// <summary>A vertical menu of controls (buttons, toggle buttons, separators).</summary>
    public class PopupMenu : Popup
    {
        readonly WF.FlowLayoutPanel panel = new WF.FlowLayoutPanel
        { FlowDirection = WF.FlowDirection.TopDown, WrapContents = false, AutoSize = true, AutoSizeMode = WF.AutoSizeMode.GrowAndShrink, Padding = new WF.Padding(2) };
        public PopupMenu() { Items = new PopupMenuItems(this); }
        public PopupMenu(IContainer container) : base(container) { Items = new PopupMenuItems(this); }
        public PopupMenuItems Items { get; }
        public string Id { get; set; }
        protected override WF.Control CreateContent()
        {
            panel.SuspendLayout();
            panel.Controls.Clear();
            foreach (var c in Items) { c.Margin = new WF.Padding(0); panel.Controls.Add(c); }
            panel.ResumeLayout(true);
            int w = Size.Width;
            // Mono gives a button that does not size itself its default size as preferred size: the caption is measured too
            foreach (var c in Items) w = Math.Max(w, Math.Max(c.PreferredSize.Width, WF.TextRenderer.MeasureText(c.Text, c.Font).Width + c.Padding.Horizontal + 10));
            foreach (var c in Items) if (!(c is Separator)) c.Width = w; else { c.Width = w; c.Height = 6; }
            panel.PerformLayout();
            panel.Size = panel.PreferredSize;
            return panel;
        }
        internal void ItemClicked(object sender, EventArgs e)
        {
            if (sender is DropDown || sender is SplitButton) return;
            Hide();
        }
    }

    public class PopupMenuItems : List<WF.Control>
    {
        readonly PopupMenu owner;
        internal PopupMenuItems(PopupMenu owner) { this.owner = owner; }
        public new void Add(WF.Control c) { base.Add(c); c.Click += owner.ItemClicked; }
        public void AddRange(WF.Control[] items) { foreach (var c in items) Add(c); }
        public new bool Remove(WF.Control c) { c.Click -= owner.ItemClicked; return base.Remove(c); }
    }

    public class ContextMenu : PopupMenu
    {
        public ContextMenu() { }
        public ContextMenu(IContainer container) : base(container) { }
    }

    /// <summary>Opens a popup menu on a right click of the controls given to it.</summary>
    public class ContextMenuExtenderProvider : Component, IExtenderProvider
    {
        readonly Dictionary<WF.Control, PopupMenu> menus = new Dictionary<WF.Control, PopupMenu>();
        public ContextMenuExtenderProvider() { }
        public ContextMenuExtenderProvider(IContainer container) { container?.Add(this); }
        public bool CanExtend(object extendee) => extendee is WF.Control;
        public PopupMenu GetContextPopupMenu(WF.Control control) => menus.TryGetValue(control, out var m) ? m : null;
        public void SetContextPopupMenu(WF.Control control, PopupMenu menu)
        {
            if (!menus.ContainsKey(control)) control.MouseUp += (s, e) =>
            {
                if (e.Button == WF.MouseButtons.Right && menus.TryGetValue(control, out var m) && m != null) m.Show(control, e.Location);
            };
            menus[control] = menu;
        }
    }

    /// <summary>A button that opens its popup when pressed.</summary>
    public class DropDown : Button
    {
        public PopupMenu Popup { get; set; }
        public bool TogglePopupByClickWhenOpen { get; set; }
        public event EventHandler<IsPopupOpenChangingEventArgs> IsPopupOpenChanging;
        public bool IsPopupOpen { get => Popup != null && Popup.IsOpen; set { if (value) OpenPopup(); else Popup?.Hide(); } }
        protected void OpenPopup()
        {
            var e = new IsPopupOpenChangingEventArgs(true);
            IsPopupOpenChanging?.Invoke(this, e);
            if (!e.Cancel) Popup?.Show(this);
        }
        protected override void OnClick(EventArgs e) { base.OnClick(e); OpenPopup(); }
        // a drop-down as wide as its caption leaves room for its arrow beside it
        public DropDown() { Padding = new WF.Padding(0, 0, ArrowRoom, 0); }
        internal const int ArrowRoom = 12;
        protected override void OnPaint(WF.PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Popup != null) PaintArrow(e.Graphics, this);
        }
        internal static void PaintArrow(Graphics g, WF.Control c)
        {
            int x = c.Width - 10, y = c.Height / 2 - 1;
            g.FillPolygon(SystemBrushes.ControlText, new[] { new Point(x, y), new Point(x + 6, y), new Point(x + 3, y + 3) });
        }
    }

    /// <summary>A button whose right edge opens its popup; the rest clicks as usual.</summary>
    public class SplitButton : Button
    {
        const int ArrowWidth = 14;
        bool onArrow;
        public PopupMenu Popup { get; set; }
        public event EventHandler<IsPopupOpenChangingEventArgs> IsPopupOpenChanging;
        public bool IsPopupOpen { get => Popup != null && Popup.IsOpen; set { if (value) OpenPopup(); else Popup?.Hide(); } }
        void OpenPopup()
        {
            var e = new IsPopupOpenChangingEventArgs(true);
            IsPopupOpenChanging?.Invoke(this, e);
            if (!e.Cancel) Popup?.Show(this);
        }
        protected override void OnMouseDown(WF.MouseEventArgs e) { onArrow = e.X >= Width - ArrowWidth; base.OnMouseDown(e); }
        protected override void OnClick(EventArgs e)
        {
            if (onArrow && Popup != null) { onArrow = false; OpenPopup(); }
            else base.OnClick(e);
        }
        public SplitButton() { Padding = new WF.Padding(0, 0, DropDown.ArrowRoom, 0); }
        protected override void OnPaint(WF.PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Popup != null) DropDown.PaintArrow(e.Graphics, this);
        }
    }

    /// <summary>A row of buttons.</summary>
    public class ButtonGroup : WF.FlowLayoutPanel, Control
    {
        public ButtonGroup() { WrapContents = false; AutoSize = true; AutoSizeMode = WF.AutoSizeMode.GrowAndShrink; Margin = new WF.Padding(1); }
        // its buttons are as wide as their captions, as those of a ribbon group
        protected override void OnControlAdded(WF.ControlEventArgs e) { base.OnControlAdded(e); if (e.Control is WF.ButtonBase b) b.AutoSize = true; }
        public string Id { get; set; }
    }
}
