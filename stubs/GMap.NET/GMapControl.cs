// Stand-in for GMap.NET.WindowsForms: a map control with no tile server. It keeps its centre position and zoom,
// converts between latitude/longitude and control pixels with the Web Mercator projection of 256-pixel tiles, draws
// a blank background (with tile grid lines when asked) and lets the program draw on it in Paint. The map is dragged
// with DragButton and zoomed with the mouse wheel.
using System;
using System.Drawing;
using System.Windows.Forms;
using GMap.NET.MapProviders;

namespace GMap.NET.WindowsForms
{
    public enum ScaleModes { Integer, Fractional, Dynamic }
    public enum HelperLineOptions { DontShow, ShowAlways, ShowOnModifierKey }

    public delegate void TileLoadComplete(long elapsedMilliseconds);
    public delegate void TileLoadStart();
    public delegate void PositionChanged(PointLatLng point);
    public delegate void MapZoomChanged();

    public class GMapControl : UserControl
    {
        private const double MinLat = -85.05112878, MaxLat = 85.05112878;
        private PointLatLng position;
        private double zoom;
        private GMapProvider provider = GMapProviders.EmptyProvider;
        private Point dragStart;
        private PointLatLng dragFrom;
        private bool dragging;

        public GMapControl()
        {
            DoubleBuffered = true;
            BackColor = Color.WhiteSmoke;
        }

        public event TileLoadComplete OnTileLoadComplete;
        public event TileLoadStart OnTileLoadStart;
        public event PositionChanged OnPositionChanged;
        public event MapZoomChanged OnMapZoomChanged;

        public PointLatLng Position
        {
            get => position;
            set
            {
                position = new PointLatLng(Math.Max(MinLat, Math.Min(MaxLat, value.Lat)), value.Lng);
                OnPositionChanged?.Invoke(position);
                Reload();
            }
        }

        public double Zoom
        {
            get => zoom;
            set
            {
                double z = Math.Max(MinZoom, Math.Min(MaxZoom, value));
                if (ScaleMode == ScaleModes.Integer) z = Math.Round(z);
                if (z == zoom) return;
                zoom = z;
                OnMapZoomChanged?.Invoke();
                Reload();
            }
        }

        public int MinZoom { get; set; } = 2;
        public int MaxZoom { get; set; } = 24;
        public GMapProvider MapProvider { get => provider; set { provider = value ?? GMapProviders.EmptyProvider; Reload(); } }
        public MouseButtons DragButton { get; set; } = MouseButtons.Right;
        public bool CanDragMap { get; set; } = true;
        public bool MouseWheelZoomEnabled { get; set; } = true;
        public MouseWheelZoomType MouseWheelZoomType { get; set; } = MouseWheelZoomType.MousePositionAndCenter;
        public ScaleModes ScaleMode { get; set; } = ScaleModes.Integer;
        public HelperLineOptions HelperLineOption { get; set; } = HelperLineOptions.DontShow;
        /// <summary>
        /// Bearing and the properties below it are only stored, apart from ShowTileGridLines:
        /// nothing here reads them. So the map is never rotated, recoloured, retried or marked at
        /// its centre, and markers, polygons and routes are not switched, unlike GMap.NET, where
        /// these settings change what is loaded and drawn.
        /// </summary>
        public float Bearing { get; set; }
        public Color EmptyTileColor { get; set; } = Color.Navy;
        public Color SelectedAreaFillColor { get; set; } = Color.FromArgb(33, 65, 105, 225);
        public bool GrayScaleMode { get; set; }
        public bool NegativeMode { get; set; }
        public int LevelsKeepInMemory { get; set; } = 5;
        public int RetryLoadTile { get; set; }
        public bool MarkersEnabled { get; set; } = true;
        public bool PolygonsEnabled { get; set; } = true;
        public bool RoutesEnabled { get; set; } = true;
        public bool ShowTileGridLines { get; set; }
        public bool ShowCenter { get; set; } = true;

        /// <summary>Size in pixels of the whole world map at the current zoom.</summary>
        private double MapSize => 256.0 * Math.Pow(2, zoom);

        private double[] ToPixel(PointLatLng p)
        {
            double lat = Math.Max(MinLat, Math.Min(MaxLat, p.Lat));
            double s = Math.Sin(lat * Math.PI / 180);
            double x = (p.Lng + 180) / 360;
            double y = 0.5 - Math.Log((1 + s) / (1 - s)) / (4 * Math.PI);
            return new[] { x * MapSize, y * MapSize };
        }

        private PointLatLng FromPixel(double px, double py)
        {
            double x = px / MapSize - 0.5;
            double y = 0.5 - py / MapSize;
            return new PointLatLng(90 - 360 * Math.Atan(Math.Exp(-y * 2 * Math.PI)) / Math.PI, 360 * x);
        }

        /// <summary>Control pixel of a point, the centre position being the middle of the control.</summary>
        public GPoint FromLatLngToLocal(PointLatLng point)
        {
            var c = ToPixel(position);
            var p = ToPixel(point);
            return new GPoint((long)Math.Round(p[0] - c[0] + Width / 2.0), (long)Math.Round(p[1] - c[1] + Height / 2.0));
        }

        /// <summary>
        /// Bearing plays no part here or in FromLatLngToLocal, unlike GMap.NET, which rotates the
        /// point when the map has a bearing.
        /// </summary>
        public PointLatLng FromLocalToLatLng(int x, int y)
        {
            var c = ToPixel(position);
            return FromPixel(c[0] + x - Width / 2.0, c[1] + y - Height / 2.0);
        }

        /// <summary>No geocoder is reached here: the position stays and the answer is that nothing was found.</summary>
        public GeoCoderStatusCode SetPositionByKeywords(string keys)
        {
            var p = (MapProvider as GeocodingProvider ?? GMapProviders.OpenStreetMap).GetPoint(keys, out var status);
            if (status == GeoCoderStatusCode.OK && p.HasValue) Position = p.Value;
            return status;
        }

        /// <summary>The control as drawn now.</summary>
        public Image ToImage()
        {
            if (Width <= 0 || Height <= 0) return null;
            var bmp = new Bitmap(Width, Height);
            DrawToBitmap(bmp, new Rectangle(0, 0, Width, Height));
            return bmp;
        }

        public void ReloadMap() { Reload(); }

        /// <summary>There are no tiles to fetch: loading starts and completes at once, then the control is redrawn.</summary>
        private void Reload()
        {
            OnTileLoadStart?.Invoke();
            if (IsHandleCreated) BeginInvoke((Action)(() => { OnTileLoadComplete?.Invoke(0); Invalidate(); }));
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            Reload();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // Only the background and the optional grid are drawn: no tiles, overlays or centre
            // cross, unlike GMap.NET.
            e.Graphics.Clear(BackColor);
            if (ShowTileGridLines)
            {
                var c = ToPixel(position);
                double ox = Width / 2.0 - c[0], oy = Height / 2.0 - c[1];
                using (var pen = new Pen(Color.LightGray))
                {
                    for (double x = ((ox % 256) + 256) % 256; x < Width; x += 256) e.Graphics.DrawLine(pen, (float)x, 0, (float)x, Height);
                    for (double y = ((oy % 256) + 256) % 256; y < Height; y += 256) e.Graphics.DrawLine(pen, 0, (float)y, Width, (float)y);
                }
            }
            base.OnPaint(e);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (CanDragMap && e.Button == DragButton) { dragging = true; dragStart = e.Location; dragFrom = position; }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (dragging)
            {
                var c = ToPixel(dragFrom);
                position = FromPixel(c[0] - (e.X - dragStart.X), c[1] - (e.Y - dragStart.Y));
                OnPositionChanged?.Invoke(position);
                Invalidate();
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (dragging) { dragging = false; Reload(); }
            base.OnMouseUp(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if (MouseWheelZoomEnabled)
            {
                var at = FromLocalToLatLng(e.X, e.Y);
                Zoom = zoom + (e.Delta > 0 ? 1 : -1);
                if (MouseWheelZoomType == MouseWheelZoomType.MousePositionAndCenter) Position = at;
                else if (MouseWheelZoomType == MouseWheelZoomType.MousePositionWithoutCenter)
                {
                    // keeps the point under the mouse where it is
                    var p = ToPixel(at);
                    Position = FromPixel(p[0] - (e.X - Width / 2.0), p[1] - (e.Y - Height / 2.0));
                }
            }
            base.OnMouseWheel(e);
        }
    }
}
