// Stand-in for Elegant.Ui: its plain controls, each on the WinForms control that it resembles,
// with the library's extra properties (Id, ScreenTip, KeyTip, images per state, ...) as plain ones.
using System;
using System.Collections.Generic;
using System.Drawing;
using WF = System.Windows.Forms;

namespace Elegant.Ui
{
    /// <summary>Toggle buttons, check boxes and radio buttons that share a RadioGroupName are pressed one at a time.</summary>
    internal static class RadioGroups
    {
        static readonly List<WeakReference<ToggleButtonBase>> all = new List<WeakReference<ToggleButtonBase>>();
        internal static void Register(ToggleButtonBase b) { lock (all) all.Add(new WeakReference<ToggleButtonBase>(b)); }
        internal static void Pressed(ToggleButtonBase b)
        {
            if (string.IsNullOrEmpty(b.RadioGroupName)) return;
            var others = new List<ToggleButtonBase>();
            lock (all)
            {
                // Dead and disposed entries are pruned only here, when some button is pressed. The
                // cast holds because only ToggleButton, CheckBox and RadioButton register, and
                // each is a WinForms control.
                all.RemoveAll(w => !w.TryGetTarget(out var t) || ((WF.Control)t).IsDisposed);
                foreach (var w in all)
                    if (w.TryGetTarget(out var t) && t != b && t.Pressed && t.RadioGroupName == b.RadioGroupName) others.Add(t);
            }
            // The others are unpressed outside the lock. Each change re-enters OnCheckedChanged,
            // but an unchecked button does not call back into Pressed.
            foreach (var t in others) t.Pressed = false;
        }
    }

    public class Button : WF.Button, ButtonBase, System.ComponentModel.ISupportInitialize
    {
        // designer code brackets its set-up with BeginInit/EndInit; there is nothing to defer here
        void System.ComponentModel.ISupportInitialize.BeginInit() { }
        void System.ComponentModel.ISupportInitialize.EndInit() { }

        public Button() { UseVisualStyleBackColor = true; }
        /// <summary>A click on the button itself (for a split button: not on its arrow).</summary>
        public event EventHandler ButtonClick;
        protected override void OnClick(EventArgs e) { base.OnClick(e); ButtonClick?.Invoke(this, e); }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public bool WordWrap { get; set; } = true;
        public string InformativenessMinimumLevel { get; set; }
        public string InformativenessFixedLevel { get; set; }
        public string DescriptionText { get; set; }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages(ShowImage));
        public ControlImages SmallImages => small ?? (small = new ControlImages(ShowImage));
        void ShowImage()
        {
            // The large image is shown only on a button at least 40 px high; otherwise the small
            // one is used, falling back to the large. This runs only when an image list changes,
            // so a later resize does not switch between them.
            var big = Height >= 40 ? large?.Default : null;
            var img = big ?? small?.Default ?? large?.Default;
            if (img != null) { Image = img; TextImageRelation = big != null ? WF.TextImageRelation.ImageAboveText : WF.TextImageRelation.ImageBeforeText; }
        }
        public Image DefaultSmallImage { get => SmallImages.GetImage(RibbonGroupState.Normal); set => SmallImages.SetImage(RibbonGroupState.Normal, value); }
        public Image DefaultLargeImage { get => LargeImages.GetImage(RibbonGroupState.Normal); set => LargeImages.SetImage(RibbonGroupState.Normal, value); }
        // Mono's Button draws only the lines of its text that fit whole within 4 px of its edges (none in the designer's
        // 20 px buttons, a line of the default font being 14 here; three of four in the 61 px "Reset Current Project
        // Engineer"): where the text needs more, it is drawn here on the button's face, clipped to the button.
        protected override void OnPaint(WF.PaintEventArgs e)
        {
            base.OnPaint(e);
            var face = Rectangle.Inflate(ClientRectangle, -2, -2);
            var wrap = WF.TextFormatFlags.WordBreak;
            if (WF.TextRenderer.MeasureText(Text, Font, new Size(face.Width, int.MaxValue), wrap).Height <= ClientSize.Height - 8) return;
            int a = (int)TextAlign;
            // ContentAlignment keeps its right column in bits 0x004, 0x040 and 0x400 and its left
            // column in 0x001, 0x010 and 0x100: MiddleRight (0x040) gives Right, and TopCenter
            // (0x002) gives HorizontalCenter.
            var f = (a & 0x444) != 0 ? WF.TextFormatFlags.Right : (a & 0x111) != 0 ? WF.TextFormatFlags.Left : WF.TextFormatFlags.HorizontalCenter;
            // Without an image the face is filled first, so the lines base.OnPaint drew do not
            // show under the wrapped copy. With an image the face is left as drawn.
            if (Image == null) using (var b = new SolidBrush(BackColor)) e.Graphics.FillRectangle(b, face);
            WF.TextRenderer.DrawText(e.Graphics, Text, Font, face, Enabled ? ForeColor : SystemColors.GrayText, f | WF.TextFormatFlags.VerticalCenter | wrap);
        }
    }

    public class ToggleButton : WF.CheckBox, ToggleButtonBase
    {
        public ToggleButton() { Appearance = WF.Appearance.Button; TextAlign = ContentAlignment.MiddleCenter; RadioGroups.Register(this); }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public bool WordWrap { get; set; } = true;
        public string RadioGroupName { get; set; }
        public string InformativenessMinimumLevel { get; set; }
        public string InformativenessFixedLevel { get; set; }
        public string DescriptionText { get; set; }
        public bool Pressed { get => Checked; set => Checked = value; }
        public event EventHandler PressedChanged;
        protected override void OnCheckedChanged(EventArgs e)
        {
            base.OnCheckedChanged(e);
            if (Checked) RadioGroups.Pressed(this);
            PressedChanged?.Invoke(this, e);
        }
        protected override void OnClick(EventArgs e)
        {
            // a pressed button of a radio group stays pressed when clicked again
            if (Checked && !string.IsNullOrEmpty(RadioGroupName)) { AutoCheck = false; base.OnClick(e); AutoCheck = true; }
            else base.OnClick(e);
        }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages(ShowImage));
        public ControlImages SmallImages => small ?? (small = new ControlImages(ShowImage));
        void ShowImage()
        {
            var big = Height >= 40 ? large?.Default : null;
            var img = big ?? small?.Default ?? large?.Default;
            if (img != null) { Image = img; TextImageRelation = big != null ? WF.TextImageRelation.ImageAboveText : WF.TextImageRelation.ImageBeforeText; }
        }
        public Image DefaultSmallImage { get => SmallImages.GetImage(RibbonGroupState.Normal); set => SmallImages.SetImage(RibbonGroupState.Normal, value); }
        public Image DefaultLargeImage { get => LargeImages.GetImage(RibbonGroupState.Normal); set => LargeImages.SetImage(RibbonGroupState.Normal, value); }
    }

    public class CheckBox : WF.CheckBox, ToggleButtonBase
    {
        public CheckBox() { RadioGroups.Register(this); }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public bool WordWrap { get; set; } = true;
        public string RadioGroupName { get; set; }
        public string InformativenessMinimumLevel { get; set; }
        public string InformativenessFixedLevel { get; set; }
        public bool Pressed { get => Checked; set => Checked = value; }
        protected override void OnCheckedChanged(EventArgs e) { base.OnCheckedChanged(e); if (Checked) RadioGroups.Pressed(this); }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages(ShowImage));
        public ControlImages SmallImages => small ?? (small = new ControlImages(ShowImage));
        void ShowImage() { var img = small?.Default ?? large?.Default; if (img != null) Image = img; }
    }

    public class RadioButton : WF.RadioButton, ToggleButtonBase
    {
        public RadioButton() { RadioGroups.Register(this); }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public bool WordWrap { get; set; } = true;
        public string RadioGroupName { get; set; }
        public string InformativenessMinimumLevel { get; set; }
        public string InformativenessFixedLevel { get; set; }
        public bool Pressed { get => Checked; set => Checked = value; }
        protected override void OnCheckedChanged(EventArgs e) { base.OnCheckedChanged(e); if (Checked) RadioGroups.Pressed(this); }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages(ShowImage));
        public ControlImages SmallImages => small ?? (small = new ControlImages(ShowImage));
        void ShowImage() { var img = small?.Default ?? large?.Default; if (img != null) Image = img; }
    }

    public class TextBox : WF.TextBox, TextEditorBasedControl<WF.TextBox>
    {
        readonly EditorLabel side;
        public TextBox() { side = new EditorLabel(this); }
        public int TextEditorWidth { get => side.EditorWidth; set => side.EditorWidth = value; }
        public string LabelText { get => side.Text; set => side.Text = value; }
        protected override void SetBoundsCore(int x, int y, int width, int height, WF.BoundsSpecified specified)
        {
            // side is still null while the base constructor sets the first bounds, so those bounds
            // pass through unchanged.
            if (side == null || side.Applying) { base.SetBoundsCore(x, y, width, height, specified); return; }
            var r = side.Inner(new Rectangle(x, y, width, height));
            base.SetBoundsCore(r.X, r.Y, r.Width, r.Height, specified | WF.BoundsSpecified.All);
            side.Place();
        }
        protected override void ScaleCore(float dx, float dy) { if (!side.Scale(dx, dy)) base.ScaleCore(dx, dy); }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public string InformativenessMinimumLevel { get => side.MinimumLevel; set => side.MinimumLevel = value; }
        public string InformativenessFixedLevel { get; set; }
        // the box alone keeps the minimum height; the minimum width is the whole control's (EditorLabel)
        public override Size MinimumSize { get => base.MinimumSize; set { side.MinimumWidth = value.Width; base.MinimumSize = new Size(0, value.Height); } }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages());
        public ControlImages SmallImages => small ?? (small = new ControlImages());
    }

    public class Label : WF.Label, Control
    {
        public string Id { get; set; }
        public ContentAlignment TextAlignment { get => TextAlign; set => TextAlign = value; }
        public string KeyTip { get; set; }
        public string InformativenessMinimumLevel { get; set; }
        public string InformativenessFixedLevel { get; set; }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages(ShowImage));
        public ControlImages SmallImages => small ?? (small = new ControlImages(ShowImage));
        void ShowImage() { var img = small?.Default ?? large?.Default; if (img != null) Image = img; }
        // Mono's Label draws no text in a label lower than a line (the designer's labels are 13 px, a line of
        // the default font 14 here): such a label's text is drawn here, clipped to the label.
        protected override void OnPaint(WF.PaintEventArgs e)
        {
            base.OnPaint(e);
            if (ClientSize.Height >= WF.TextRenderer.MeasureText("X", Font).Height) return;
            int a = (int)TextAlign;
            var f = (a & 0x444) != 0 ? WF.TextFormatFlags.Right : (a & 0x222) != 0 ? WF.TextFormatFlags.HorizontalCenter : WF.TextFormatFlags.Left;
            // The bottom row of ContentAlignment is in bits 0x700 and the middle row in 0x070:
            // BottomLeft (0x100) gives Bottom with Left, and MiddleCenter (0x020) gives
            // VerticalCenter with HorizontalCenter.
            f |= (a & 0x700) != 0 ? WF.TextFormatFlags.Bottom : (a & 0x070) != 0 ? WF.TextFormatFlags.VerticalCenter : WF.TextFormatFlags.Top;
            WF.TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, Enabled ? ForeColor : SystemColors.GrayText, f | WF.TextFormatFlags.WordBreak);
        }
    }

    public class Panel : WF.Panel, Control, System.ComponentModel.ISupportInitialize
    {
        // designer code brackets its set-up with BeginInit/EndInit; there is nothing to defer here
        void System.ComponentModel.ISupportInitialize.BeginInit() { }
        void System.ComponentModel.ISupportInitialize.EndInit() { }

        public string Id { get; set; }
        public bool UseVisualThemeForBackground { get; set; }
    }

    public class GroupBox : WF.GroupBox, Control
    {
        public string Id { get; set; }
    }

    public class SplitContainer : WF.SplitContainer, Control
    {
        public string Id { get; set; }
    }

    public class ComboBox : WF.ComboBox, InputControlWithLabel
    {
        readonly EditorLabel side;
        public ComboBox() { side = new EditorLabel(this); }
        public int TextEditorWidth { get => side.EditorWidth; set => side.EditorWidth = value; }
        public string LabelText { get => side.Text; set => side.Text = value; }
        protected override void SetBoundsCore(int x, int y, int width, int height, WF.BoundsSpecified specified)
        {
            if (side == null || side.Applying) { base.SetBoundsCore(x, y, width, height, specified); return; }
            var r = side.Inner(new Rectangle(x, y, width, height));
            base.SetBoundsCore(r.X, r.Y, r.Width, r.Height, specified | WF.BoundsSpecified.All);
            side.Place();
        }
        protected override void ScaleCore(float dx, float dy) { if (!side.Scale(dx, dy)) base.ScaleCore(dx, dy); }
        public string Id { get; set; }
        public string KeyTip { get; set; }
        public bool Editable { get; set; } = true;
        public WF.HorizontalAlignment TextAlign { get; set; }
        public string LabelAreaWidthTemplate { get; set; }
        public string InformativenessMinimumLevel { get; set; }
        public string InformativenessFixedLevel { get => side.Level; set => side.Level = value; }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages());
        public ControlImages SmallImages => small ?? (small = new ControlImages());
    }

    public class NumericUpDown : WF.NumericUpDown, InputControlWithLabel
    {
        readonly EditorLabel side;
        // The ribbon's boxes (surface and water elevations, below 0 in a cut) set no range of their own.
        public NumericUpDown() { side = new EditorLabel(this); Minimum = -1000000; Maximum = 1000000; }
        public int TextEditorWidth { get => side.EditorWidth; set => side.EditorWidth = value; }
        public string LabelText { get => side.Text; set => side.Text = value; }
        protected override void SetBoundsCore(int x, int y, int width, int height, WF.BoundsSpecified specified)
        {
            if (side == null || side.Applying) { base.SetBoundsCore(x, y, width, height, specified); return; }
            var r = side.Inner(new Rectangle(x, y, width, height));
            base.SetBoundsCore(r.X, r.Y, r.Width, r.Height, specified | WF.BoundsSpecified.All);
            side.Place();
        }
        protected override void ScaleCore(float dx, float dy) { if (!side.Scale(dx, dy)) base.ScaleCore(dx, dy); }
        // Mono takes the focus from the box's editor while the box is still its form's active control (a
        // leave that Validating cancelled) or while its Validating runs (a message box it shows; on Tab the
        // next control is already active), and NumericUpDown then took the text as its value before or
        // against that check. Value still reads the typed text.
        bool validating;
        protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
        {
            validating = true;
            try { base.OnValidating(e); } finally { validating = false; }
        }
        protected override void OnLostFocus(EventArgs e)
        {
            if (validating || (Parent?.GetContainerControl() as WF.ContainerControl)?.ActiveControl == this) return;
            base.OnLostFocus(e);
        }
        // Mono's UpdateEditText leaves ChangingText set when the text it writes is the one shown, and the
        // next change of the text (one key typed, a Text set by code) was then not taken as an edit.
        protected override void UpdateEditText() { base.UpdateEditText(); ChangingText = false; }
        public string Id { get; set; }
        public FontStyle BannerTextStyle { get; set; }
        public Image EditorImage { get; set; }
        public string KeyTip { get; set; }
        public string InformativenessMinimumLevel { get; set; }
        public string InformativenessFixedLevel { get; set; }
        ScreenTip screenTip;
        public ScreenTip ScreenTip => screenTip ?? (screenTip = new ScreenTip(this));
        ControlImages large, small;
        public ControlImages LargeImages => large ?? (large = new ControlImages());
        public ControlImages SmallImages => small ?? (small = new ControlImages());
    }

    public class ListBox : WF.ListBox, Control, System.ComponentModel.ISupportInitialize
    {
        // designer code brackets its set-up with BeginInit/EndInit; there is nothing to defer here
        void System.ComponentModel.ISupportInitialize.BeginInit() { }
        void System.ComponentModel.ISupportInitialize.EndInit() { }

        public string Id { get; set; }
        public bool AutoScroll { get; set; }
        public int SelectedItemIndex { get => SelectedIndex; set => SelectedIndex = value; }
        public event EventHandler SelectionChanged;
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); SelectionChanged?.Invoke(this, e); }
    }

    public class DateTimePicker : WF.DateTimePicker, Control
    {
        public string Id { get; set; }
        public int TextEditorWidth { get; set; }
    }

    public class ColorDialog : WF.ColorDialog { }

    /// <summary>A thin line between controls.</summary>
    public class Separator : WF.Control, Control
    {
        SeparatorOrientation orientation = SeparatorOrientation.Vertical;
        public Separator() { SetStyle(WF.ControlStyles.ResizeRedraw | WF.ControlStyles.SupportsTransparentBackColor, true); TabStop = false; }
        public string Id { get; set; }
        public SeparatorOrientation Orientation { get => orientation; set { orientation = value; Invalidate(); } }
        protected override Size DefaultSize => new Size(6, 60);
        protected override void OnPaint(WF.PaintEventArgs e)
        {
            base.OnPaint(e);
            using (var pen = new Pen(SystemColors.ControlDark))
            {
                if (orientation == SeparatorOrientation.Horizontal) e.Graphics.DrawLine(pen, 0, Height / 2, Width, Height / 2);
                else e.Graphics.DrawLine(pen, Width / 2, 0, Width / 2, Height);
            }
        }
    }

    public class HorizontalScrollBar : WF.HScrollBar, Control
    {
        int last;
        public string Id { get; set; }
        public new event EventHandler<ScrollBarValueChangedEventArgs> ValueChanged;
        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            // last starts at 0, so the first event reports 0 as its old value.
            int old = last; last = Value;
            ValueChanged?.Invoke(this, new ScrollBarValueChangedEventArgs(old, Value));
        }
    }

    public class VerticalScrollBar : WF.VScrollBar, Control
    {
        int last;
        public string Id { get; set; }
        public new event EventHandler<ScrollBarValueChangedEventArgs> ValueChanged;
        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            int old = last; last = Value;
            ValueChanged?.Invoke(this, new ScrollBarValueChangedEventArgs(old, Value));
        }
    }

    public class Slider : WF.TrackBar, Control
    {
        int last;
        public string Id { get; set; }
        public new event EventHandler<SliderValueChangedEventArgs> ValueChanged;
        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            int old = last; last = Value;
            ValueChanged?.Invoke(this, new SliderValueChangedEventArgs(old, Value));
        }
    }

    public class TabControl : WF.TabControl, Control, System.ComponentModel.ISupportInitialize
    {
        // designer code brackets its set-up with BeginInit/EndInit; there is nothing to defer here
        void System.ComponentModel.ISupportInitialize.BeginInit() { }
        void System.ComponentModel.ISupportInitialize.EndInit() { }

        public string Id { get; set; }
        public WF.TabPage SelectedTabPage { get => SelectedTab; set => SelectedTab = value; }

        // Mono selects the first page added to an empty control and raises SelectedIndexChanged for it; .NET selects
        // it without the event (a handler that rebuilds the tabs would take the page out again inside the Add)
        bool firstPageAdded;
        protected override void OnControlAdded(WF.ControlEventArgs e) { firstPageAdded = TabCount == 1 && SelectedIndex < 0; base.OnControlAdded(e); }
        protected override void OnSelectedIndexChanged(EventArgs e) { if (firstPageAdded) firstPageAdded = false; else base.OnSelectedIndexChanged(e); }
    }

    public class TabPage : WF.TabPage, Control
    {
        public TabPage() { }
        public TabPage(string text) : base(text) { }
        public string Id { get; set; }
        public WF.Control ActiveControl { get; set; }
        public string KeyTip { get; set; }
    }
}
