// Stand-in for Elegant.Ui: the label of an input control (LabelText). The designer gives the
// whole control its bounds and the editor's width (TextEditorWidth); the editor takes the right
// part and a WinForms label beside it, in the same parent, takes the left part.
using System.Drawing;
using WF = System.Windows.Forms;

namespace Elegant.Ui
{
    internal sealed class EditorLabel
    {
        readonly WF.Control editor;
        WF.Label label;
        Rectangle outer;
        string text;
        int editorWidth;
        string level, minimumLevel;
        int minimumWidth;
        internal bool Applying;

        internal EditorLabel(WF.Control editor)
        {
            this.editor = editor;
            editor.ParentChanged += (s, e) => Place();
            editor.VisibleChanged += (s, e) => Place();
            editor.EnabledChanged += (s, e) => Place();
        }

        internal string Text { get => text; set { text = value; Reapply(); } }
        internal int EditorWidth { get => editorWidth; set { editorWidth = value; Reapply(); } }
        // a fixed informativeness level without a label (ComboBoxInformativenessLevel:ComboBox) shows the editor alone
        internal string Level { get => level; set { level = value; Reapply(); } }
        // with no editor width, a minimum level that shows the label (TextBoxWithImageAndLabel) gives the label its text's width and the editor the rest
        internal string MinimumLevel { get => minimumLevel; set { minimumLevel = value; Reapply(); } }
        // the designer's minimum size bounds the whole control, label and editor
        internal int MinimumWidth { set { minimumWidth = value; Reapply(); } }
        int Width => editorWidth > 0 ? editorWidth : minimumLevel != null && minimumLevel.EndsWith("Label") && !string.IsNullOrEmpty(text) ? outer.Width - WF.TextRenderer.MeasureText(text, editor.Font).Width : 0;
        bool Active => !string.IsNullOrEmpty(text) && (level == null || level.EndsWith("WithLabel")) && Width > 0 && outer.Width > Width && (editor.Dock == WF.DockStyle.None || editor.Dock == WF.DockStyle.Top);

        /// <summary>The bounds the editor takes when the whole control is asked to take r.</summary>
        internal Rectangle Inner(Rectangle r)
        {
            if (Active && r.Width == Width) r = new Rectangle(r.X - (outer.Width - Width), r.Y, outer.Width, r.Height); // a move keeps the label
            outer = new Rectangle(r.X, r.Y, System.Math.Max(r.Width, minimumWidth), r.Height);
            return Active ? new Rectangle(outer.Right - Width, r.Y, Width, r.Height) : r;
        }

        /// <summary>Mono scales a form for its font (AutoScaleBaseSize) through ScaleCore, which takes the editor's bounds
        /// for the whole control and so narrows the label: the whole control and the editor's width are scaled instead.</summary>
        internal bool Scale(float dx, float dy)
        {
            if (!Active) return false;
            if (editorWidth > 0) editorWidth = (int)System.Math.Round(editorWidth * dx);
            outer = new Rectangle((int)System.Math.Round(outer.X * dx), (int)System.Math.Round(outer.Y * dy), (int)System.Math.Round(outer.Width * dx), outer.Height);
            Reapply();
            return true;
        }

        void Reapply()
        {
            if (outer.IsEmpty) outer = editor.Bounds;
            var r = Inner(outer);
            Applying = true;
            try { editor.Bounds = r; } finally { Applying = false; }
            Place();
        }

        internal void Place()
        {
            if (!Active || editor.Parent == null) { if (label != null) label.Visible = false; return; }
            if (label == null) label = new SideLabel { Editor = editor, AutoSize = false, TextAlign = ContentAlignment.MiddleLeft };
            if (label.Parent != editor.Parent) editor.Parent.Controls.Add(label);
            label.Text = text;
            label.Font = editor.Font;
            label.Bounds = new Rectangle(outer.X, outer.Y, outer.Width - Width, outer.Height);
            label.Visible = editor.Visible;
            label.Enabled = editor.Enabled;
        }
    }

    /// <summary>The label of an input control, beside it in its parent (a ribbon group takes the two as one item).</summary>
    internal sealed class SideLabel : WF.Label { internal WF.Control Editor; }
}
