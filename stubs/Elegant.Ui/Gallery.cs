// Stand-in for Elegant.Ui: the gallery -- a scrolling panel of image buttons grouped by category,
// one of which is selected.
using System;
using System.Collections.Generic;
using System.Drawing;
using WF = System.Windows.Forms;

namespace Elegant.Ui
{
    public class GalleryItem
    {
        public GalleryItem() { }
        public GalleryItem(Image image, object tag, string text, string categoryName) { Image = image; Tag = tag; Text = text; CategoryName = categoryName; }
        public Image Image { get; set; }
        public object Tag { get; set; }
        public string Text { get; set; }
        public string CategoryName { get; set; }
        string tooltip;
        public string TooltipText { get => tooltip ?? Text; set => tooltip = value; }
        public override string ToString() => Text;
    }

    public class GalleryItemCategory
    {
        public GalleryItemCategory() { }
        public GalleryItemCategory(string name, string text, bool visible, bool expanded, string description, Image image)
        { Name = name; Text = text; Visible = visible; Expanded = expanded; Description = description; Image = image; }
        public string Name { get; set; }
        public string Text { get; set; }
        public string Caption { get => Text; set => Text = value; }
        public bool Visible { get; set; } = true;
        public bool Expanded { get; set; }
        public string Description { get; set; }
        public Image Image { get; set; }
    }

    public class GallerySelectedItemChangedEventArgs : EventArgs
    {
        public GallerySelectedItemChangedEventArgs(GalleryItem oldItem, GalleryItem newItem) { OldValue = oldItem; NewValue = newItem; }
        public GalleryItem OldValue { get; }
        public GalleryItem NewValue { get; }
    }

    public class GalleryItemClickEventArgs : EventArgs
    {
        public GalleryItemClickEventArgs(GalleryItem item) { Item = item; }
        public GalleryItem Item { get; }
    }

    public class GalleryItemList : List<object>
    {
        internal Action Changed;
        public new void Add(object item) { base.Add(item); Changed?.Invoke(); }
        public void AddRange(object[] items) { base.AddRange(items); Changed?.Invoke(); }
        public new void Clear() { base.Clear(); Changed?.Invoke(); }
        public new bool Remove(object item) { bool r = base.Remove(item); Changed?.Invoke(); return r; }
        public new void RemoveAt(int index) { base.RemoveAt(index); Changed?.Invoke(); }
    }

    public class GalleryCategoryList : List<GalleryItemCategory>
    {
        internal Action Changed;
        public void AddRange(GalleryItemCategory[] items) { base.AddRange(items); Changed?.Invoke(); }
        public new void RemoveAt(int index) { base.RemoveAt(index); Changed?.Invoke(); }
    }

    public class Gallery : WF.FlowLayoutPanel, Control, System.ComponentModel.ISupportInitialize
    {
        // designer code brackets its set-up with BeginInit/EndInit; there is nothing to defer here
        void System.ComponentModel.ISupportInitialize.BeginInit() { }
        void System.ComponentModel.ISupportInitialize.EndInit() { }

        GalleryItem selected;
        public Gallery()
        {
            AutoScroll = true;
            Items.Changed = Rebuild;
            ItemCategories.Changed = Rebuild;
        }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public GalleryItemList Items { get; } = new GalleryItemList();
        public GalleryCategoryList ItemCategories { get; } = new GalleryCategoryList();
        public int ItemWidth { get; set; } = 64;
        public int ItemHeight { get; set; } = 0;
        public int MinWidth { get; set; }
        public int MinimumItemsInRowCount { get; set; }
        public int MaximumItemsInRowCount { get; set; }
        public event EventHandler PopupMaximumItemsInRowCountChanged;
        public GalleryPopupResizeMode PopupResizeMode { get; set; }
        public Popup Popup { get; } = new Popup();
        public event EventHandler<GallerySelectedItemChangedEventArgs> SelectedItemChanged;
        public event EventHandler<GalleryItemClickEventArgs> ItemClick;

        public GalleryItem SelectedItem
        {
            get => selected;
            set
            {
                if (ReferenceEquals(selected, value)) return;
                var old = selected; selected = value;
                foreach (WF.Control c in Controls) if (c is WF.CheckBox b) b.Checked = ReferenceEquals(b.Tag, value);
                SelectedItemChanged?.Invoke(this, new GallerySelectedItemChangedEventArgs(old, value));
            }
        }

        void Rebuild()
        {
            SuspendLayout();
            Controls.Clear();
            var done = new HashSet<GalleryItem>();
            foreach (var cat in ItemCategories)
            {
                if (!cat.Visible) continue;
                bool any = false;
                foreach (var o in Items)
                    if (o is GalleryItem gi && gi.CategoryName == cat.Name)
                    {
                        if (!any) { var head = new WF.Label { Text = cat.Text, AutoSize = false, Width = Math.Max(ItemWidth, ClientSize.Width - 24), Height = 18, Font = new Font(Font, FontStyle.Bold) }; SetFlowBreak(head, false); Controls.Add(head); SetFlowBreak(head, true); any = true; }
                        AddItem(gi); done.Add(gi);
                    }
                if (any && Controls.Count > 0) SetFlowBreak(Controls[Controls.Count - 1], true);
            }
            foreach (var o in Items) if (o is GalleryItem gi && !done.Contains(gi) && !HiddenCategory(gi)) AddItem(gi);
            ResumeLayout(true);
        }

        bool HiddenCategory(GalleryItem gi)
        {
            foreach (var cat in ItemCategories) if (cat.Name == gi.CategoryName) return !cat.Visible;
            return false;
        }

        void AddItem(GalleryItem gi)
        {
            int h = ItemHeight > 0 ? ItemHeight : (gi.Image != null ? Math.Min(gi.Image.Height, 120) + 22 : 28);
            var b = new WF.CheckBox
            {
                Appearance = WF.Appearance.Button, AutoCheck = false, Tag = gi, Text = gi.Text, Image = gi.Image,
                TextImageRelation = WF.TextImageRelation.ImageAboveText, TextAlign = ContentAlignment.BottomCenter,
                Size = new Size(ItemWidth, h), Checked = ReferenceEquals(gi, selected)
            };
            b.Click += (s, e) => { SelectedItem = gi; ItemClick?.Invoke(this, new GalleryItemClickEventArgs(gi)); };
            Controls.Add(b);
        }
    }
}
