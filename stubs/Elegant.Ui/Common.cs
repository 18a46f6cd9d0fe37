// Stand-in for Elegant.Ui: the shared pieces -- the views that the designer code casts to
// (Control, ButtonBase, ...), images per state, screen tips, the licenser, the skin manager, enums.
using System;
using System.Collections.Generic;
using System.Drawing;
using WF = System.Windows.Forms;

namespace Elegant.Ui
{
    /// <summary>What every control of the library has, seen through a cast.</summary>
    public interface Control
    {
        string Id { get; set; }
        Font Font { get; set; }
        Color ForeColor { get; set; }
        WF.Padding Margin { get; set; }
        string Name { get; set; }
        WF.Control.ControlCollection Controls { get; }
        event WF.KeyEventHandler KeyUp;
    }
    public interface ButtonBase : Control { bool WordWrap { get; set; } }
    public interface ToggleButtonBase : ButtonBase { string RadioGroupName { get; set; } bool Pressed { get; set; } }
    public interface InputControlWithLabel : Control { int TextEditorWidth { get; set; } string LabelText { get; set; } }
    public interface TextEditorBasedControl<T> : InputControlWithLabel { string Text { get; set; } }

    public enum RibbonGroupState { Normal, Default, Collapsed, Expanded }
    public enum PopupPlacementMode { Bottom, Right, Left, AtPosition, AdjacentRight, FromPointBottom, OffsetOutside, ScreenRightTop, BottomOrTop, BelowLeft }
    public enum GalleryPopupResizeMode { None, Vertical, SizableToRight, Both }
    public enum SeparatorOrientation { Vertical, Horizontal }
    public enum EmbeddedTheme { Office2007Blue, Office2007Black, Office2007Silver, Office2010Blue, Office2010Black, Office2010Silver, Default }

    /// <summary>The UI library's own key: it takes what it is given and checks nothing.</summary>
    public static class RibbonLicenser { public static string LicenseKey { get; set; } }

    /// <summary>Themes are not drawn here; the chosen one is only kept.</summary>
    public static class SkinManager { public static EmbeddedTheme DefaultTheme { get; set; } }

    /// <summary>Tool tip text of a control, shown as a WinForms tool tip.</summary>
    public class ScreenTip : System.ComponentModel.Component
    {
        static readonly WF.ToolTip tip = new WF.ToolTip();
        readonly WF.Control owner;
        string text, caption;
        public ScreenTip() { }
        public ScreenTip(System.ComponentModel.IContainer container) { container?.Add(this); }
        internal ScreenTip(WF.Control owner) { this.owner = owner; }
        public string Text { get => text; set { text = value; Apply(); } }
        public string Caption { get => caption; set { caption = value; Apply(); } }
        void Apply()
        {
            if (owner == null) return;
            // Caption and text become one plain tool tip string, with the caption on its own first
            // line: caption "Save" and text "Writes the file" give "Save\nWrites the file". A
            // ScreenTip made by a public constructor has no owner, so it shows nothing.
            string s = string.IsNullOrEmpty(caption) ? text : string.IsNullOrEmpty(text) ? caption : caption + "\n" + text;
            tip.SetToolTip(owner, s);
        }
    }

    /// <summary>An image for one state ("Normal", "Default", ...) of a control.</summary>
    public class ControlImage
    {
        public ControlImage() { }
        public ControlImage(string state, Image image) { State = state; Image = image; }
        public string State { get; set; }
        public Image Image { get; set; }
    }

    public class ControlImageList : List<ControlImage>
    {
        internal Action Changed;
        /// <summary>
        /// These hide List&lt;T&gt;'s methods, so only calls made through a ControlImageList report
        /// a change. RemoveAll, Remove and the indexer report nothing, which is why SetImage's
        /// removal redraws only once its Add runs.
        /// </summary>
        public new void Add(ControlImage item) { base.Add(item); Changed?.Invoke(); }
        public new void AddRange(IEnumerable<ControlImage> items) { base.AddRange(items); Changed?.Invoke(); }
        public new void Clear() { base.Clear(); Changed?.Invoke(); }
    }

    /// <summary>The images of a control (LargeImages, SmallImages), one per state.</summary>
    public class ControlImages
    {
        public ControlImages(Action changed = null) { Images.Changed = changed; }
        public ControlImageList Images { get; } = new ControlImageList();
        public Image GetImage(RibbonGroupState state) => GetImage(state.ToString());
        public Image GetImage(string state)
        {
            foreach (var i in Images) if (string.Equals(i.State, state, StringComparison.OrdinalIgnoreCase)) return i.Image;
            return Images.Count > 0 ? Images[0].Image : null;
        }
        public void SetImage(RibbonGroupState state, Image image) => SetImage(state.ToString(), image);
        public void SetImage(string state, Image image)
        {
            Images.RemoveAll(i => string.Equals(i.State, state, StringComparison.OrdinalIgnoreCase));
            Images.Add(new ControlImage(state, image));
        }
        public Image Default => Images.Count > 0 ? GetImage("Normal") : null;
    }

    public class ScrollBarValueChangedEventArgs : EventArgs
    {
        public ScrollBarValueChangedEventArgs(int oldValue, int newValue) { OldValue = oldValue; NewValue = newValue; }
        public int OldValue { get; }
        public int NewValue { get; }
    }
    public class SliderValueChangedEventArgs : EventArgs
    {
        public SliderValueChangedEventArgs(int oldValue, int newValue) { OldValue = oldValue; NewValue = newValue; }
        public int OldValue { get; }
        public int NewValue { get; }
    }
    public class IsPopupOpenChangingEventArgs : System.ComponentModel.CancelEventArgs
    {
        public IsPopupOpenChangingEventArgs(bool newValue) { NewValue = newValue; }
        public bool NewValue { get; }
    }
}
