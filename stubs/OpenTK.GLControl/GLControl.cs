// Stand-in for OpenTK.GLControl: a WinForms control holding an OpenTK GraphicsContext for its
// window (X11 under Mono, through Mono's X11 driver). Where no context can be made (no X11 or no
// GL library), it stays a plain control that paints its background and raises no Paint, so the
// GL drawing in Paint handlers does not run; MakeCurrent and SwapBuffers then do nothing.
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using OpenTK.Graphics;
using OpenTK.Platform;

namespace OpenTK
{
    public class GLControl : UserControl
    {
        readonly GraphicsMode mode;
        IGraphicsContext context;
        IWindowInfo window;
        bool tried;

        public GLControl() : this(GraphicsMode.Default) { }
        public GLControl(GraphicsMode mode)
        {
            this.mode = mode;
            SetStyle(ControlStyles.Opaque | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            DoubleBuffered = false;
        }

        /// <summary>The GL context, or null where none could be made.</summary>
        public IGraphicsContext Context { get { EnsureContext(); return context; } }
        public bool HasValidContext => Context != null;
        public IWindowInfo WindowInfo => window;
        public GraphicsMode GraphicsMode => mode;
        bool vsync;
        public bool VSync { get => vsync; set { vsync = value; if (Context != null) try { context.SwapInterval = value ? 1 : 0; } catch { } } }

        public void MakeCurrent() { if (Context != null) context.MakeCurrent(window); }
        public void SwapBuffers() { if (Context != null) context.SwapBuffers(); }

        void EnsureContext()
        {
            // As OpenTK's own control does, a call that needs the context makes the window first.
            if (!IsHandleCreated && !IsDisposed) CreateHandle();
            if (tried || !IsHandleCreated) return;
            tried = true;
            try
            {
                var x11 = Type.GetType("System.Windows.Forms.XplatUIX11, System.Windows.Forms");
                if (x11 == null) return;
                const BindingFlags f = BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public;
                var display = (IntPtr)x11.GetField("DisplayHandle", f).GetValue(null);
                var screen = (int)x11.GetField("ScreenNo", f).GetValue(null);
                var root = (IntPtr)x11.GetField("RootWindow", f).GetValue(null);
                window = Utilities.CreateX11WindowInfo(display, screen, Handle, root, IntPtr.Zero);
                context = new GraphicsContext(mode, window);
                context.MakeCurrent(window);
                ((IGraphicsContextInternal)context).LoadAll();
            }
            catch (Exception)
            {
                context = null;
            }
        }

        protected override void OnHandleCreated(EventArgs e) { tried = false; EnsureContext(); base.OnHandleCreated(e); }
        protected override void OnHandleDestroyed(EventArgs e)
        {
            if (context != null) { context.Dispose(); context = null; }
            tried = false;
            base.OnHandleDestroyed(e);
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            if (Context != null) { base.OnPaint(e); return; }
            using (var b = new SolidBrush(BackColor)) e.Graphics.FillRectangle(b, ClientRectangle);
        }
        protected override void OnResize(EventArgs e) { if (context != null) context.Update(window); base.OnResize(e); }
    }
}
