// Stand-in for AxMapWinGIS.AxMap (the MapWinGIS map control), its event argument classes, MapWinGIS.Map
// and MapWindow.Interfaces.Layer. The control draws its visible layers plainly with System.Drawing:
// polygons filled and outlined, lines, points as squares, pictures; it zooms, pans, selects with a box
// and snapshots to an image. Colours are OLE colours (0x00BBGGRR, as VB's RGB() gives).
// Position 0 is the bottom layer (drawn first); a handle stays with its layer when the order changes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using MapWinGIS;

namespace MapWindow.Interfaces
{
    /// <summary>A map layer's object: a MapWinGIS.Shapefile or MapWinGIS.Image (what AxMap.GetObject returns).</summary>
    public interface Layer { }
}

namespace MapWinGIS
{
    /// <summary>Declared by frmExplorer beside AxMap1 and never used.</summary>
    public class Map { }
}

namespace AxMapWinGIS
{
    /// <summary>button: 1 left, 2 right, 4 middle; shift: 1 Shift, 2 Ctrl, 4 Alt; x, y in pixels.</summary>
    public class _DMapEvents_MouseDownEvent
    {
        public int button, shift, x, y;
        public _DMapEvents_MouseDownEvent(int button, int shift, int x, int y) { this.button = button; this.shift = shift; this.x = x; this.y = y; }
    }

    public class _DMapEvents_MouseMoveEvent
    {
        public int button, shift, x, y;
        public _DMapEvents_MouseMoveEvent(int button, int shift, int x, int y) { this.button = button; this.shift = shift; this.x = x; this.y = y; }
    }

    /// <summary>The box dragged in cmSelection mode, in pixels (top &lt; bottom on screen).</summary>
    public class _DMapEvents_SelectBoxFinalEvent
    {
        public int left, right, bottom, top;
        public _DMapEvents_SelectBoxFinalEvent(int left, int right, int bottom, int top) { this.left = left; this.right = right; this.bottom = bottom; this.top = top; }
    }

    public delegate void _DMapEvents_MouseDownEventHandler(object sender, _DMapEvents_MouseDownEvent e);
    public delegate void _DMapEvents_MouseMoveEventHandler(object sender, _DMapEvents_MouseMoveEvent e);
    public delegate void _DMapEvents_SelectBoxFinalEventHandler(object sender, _DMapEvents_SelectBoxFinalEvent e);

    /// <summary>A layer setting read and written by layer handle: map.LayerVisible(handle) = True.</summary>
    public sealed class LayerSetting<T>
    {
        readonly AxMap map; readonly Func<AxMap.MapLayer, T> get; readonly Action<AxMap.MapLayer, T> set;
        internal LayerSetting(AxMap map, Func<AxMap.MapLayer, T> get, Action<AxMap.MapLayer, T> set) { this.map = map; this.get = get; this.set = set; }

        [IndexerName("Item")]
        public T this[int layerHandle]
        {
            get { var l = map.Find(layerHandle); return l == null ? default(T) : get(l); }
            set { var l = map.Find(layerHandle); if (l != null) { set(l, value); map.Invalidate(); } }
        }
    }

    /// <summary>A colour of one shape of a shapefile layer: map.ShapeFillColor(handle, shapeIndex) = colour.
    /// It overrides the layer's colour (this is how shapes are shown selected); setting the layer's colour clears it.</summary>
    public sealed class ShapeColor
    {
        readonly AxMap map; readonly Func<AxMap.MapLayer, Dictionary<int, uint>> pick; readonly Func<AxMap.MapLayer, uint> fallback;
        internal ShapeColor(AxMap map, Func<AxMap.MapLayer, Dictionary<int, uint>> pick, Func<AxMap.MapLayer, uint> fallback) { this.map = map; this.pick = pick; this.fallback = fallback; }

        [IndexerName("Item")]
        public uint this[int layerHandle, int shapeIndex]
        {
            get { var l = map.Find(layerHandle); return l == null ? 0 : pick(l).TryGetValue(shapeIndex, out uint c) ? c : fallback(l); }
            set { var l = map.Find(layerHandle); if (l != null) { pick(l)[shapeIndex] = value; map.Invalidate(); } }
        }
    }

    /// <summary>
    /// Derives from Control and draws the layers itself, unlike the real AxMapWinGIS.AxMap, which
    /// derives from AxHost and hosts the MapWinGIS ActiveX control.
    /// </summary>
    public class AxMap : Control, ISupportInitialize
    {
        public class MapLayer
        {
            public int Handle; public object Obj; public bool Visible; public string Name = "";
            public uint FillColor, LineColor, PointColor;
            public float LineWidth = 1, PointSize = 6, FillOpacity = 1, ImageOpacity = 1;
            public bool DrawFill = true, DrawLine = true, DrawPoint = true;
            public readonly Dictionary<int, uint> ShapeFill = new Dictionary<int, uint>(), ShapeLine = new Dictionary<int, uint>(), ShapePoint = new Dictionary<int, uint>();
        }

        static readonly uint[] palette = { 0x9EDCF5, 0xB4E6B4, 0xF0C8A0, 0xC8B4F0, 0xA0D2FF, 0xDCDCA0 };

        readonly List<MapLayer> layers = new List<MapLayer>();
        int nextHandle;
        bool hasView;
        double cx, cy, scale = 1; // map point at the control's centre, map units per pixel
        tkCursorMode cursorMode = tkCursorMode.cmZoomIn;
        tkCursor mapCursor = tkCursor.crsrMapDefault;
        System.Drawing.Point dragStart, dragNow;
        bool dragging;

        public event _DMapEvents_MouseDownEventHandler MouseDownEvent;
        public event _DMapEvents_MouseMoveEventHandler MouseMoveEvent;
        public event _DMapEvents_SelectBoxFinalEventHandler SelectBoxFinal;

        public AxMap()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
            LayerVisible = new LayerSetting<bool>(this, l => l.Visible, (l, v) => l.Visible = v);
            LayerName = new LayerSetting<string>(this, l => l.Name, (l, v) => l.Name = v ?? "");
            ShapeLayerFillColor = new LayerSetting<uint>(this, l => l.FillColor, (l, v) => { l.FillColor = v; l.ShapeFill.Clear(); });
            ShapeLayerLineColor = new LayerSetting<uint>(this, l => l.LineColor, (l, v) => { l.LineColor = v; l.ShapeLine.Clear(); });
            ShapeLayerPointColor = new LayerSetting<uint>(this, l => l.PointColor, (l, v) => { l.PointColor = v; l.ShapePoint.Clear(); });
            ShapeLayerLineWidth = new LayerSetting<float>(this, l => l.LineWidth, (l, v) => l.LineWidth = v);
            ShapeLayerPointSize = new LayerSetting<float>(this, l => l.PointSize, (l, v) => l.PointSize = v);
            ShapeLayerDrawFill = new LayerSetting<bool>(this, l => l.DrawFill, (l, v) => l.DrawFill = v);
            ShapeLayerDrawLine = new LayerSetting<bool>(this, l => l.DrawLine, (l, v) => l.DrawLine = v);
            ShapeLayerDrawPoint = new LayerSetting<bool>(this, l => l.DrawPoint, (l, v) => l.DrawPoint = v);
            ShapeLayerFillTransparency = new LayerSetting<float>(this, l => l.FillOpacity, (l, v) => l.FillOpacity = Clamp(v));
            ImageLayerPercentTransparent = new LayerSetting<float>(this, l => l.ImageOpacity, (l, v) => l.ImageOpacity = Clamp(v));
            ShapeFillColor = new ShapeColor(this, l => l.ShapeFill, l => l.FillColor);
            ShapeLineColor = new ShapeColor(this, l => l.ShapeLine, l => l.LineColor);
            ShapePointColor = new ShapeColor(this, l => l.ShapePoint, l => l.PointColor);
        }

        static float Clamp(float v) => Math.Max(0f, Math.Min(1f, v));

        /// <summary>The designer's saved ActiveX state: accepted and ignored.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// Both do nothing here, unlike AxHost, whose EndInit creates the hosted ActiveX control
        /// once the host has a parent.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }

        // ------------------------------------------------------------ layers

        public LayerSetting<bool> LayerVisible { get; }
        public LayerSetting<string> LayerName { get; }
        public LayerSetting<uint> ShapeLayerFillColor { get; }
        public LayerSetting<uint> ShapeLayerLineColor { get; }
        public LayerSetting<uint> ShapeLayerPointColor { get; }
        public LayerSetting<float> ShapeLayerLineWidth { get; }
        public LayerSetting<float> ShapeLayerPointSize { get; }
        public LayerSetting<bool> ShapeLayerDrawFill { get; }
        public LayerSetting<bool> ShapeLayerDrawLine { get; }
        public LayerSetting<bool> ShapeLayerDrawPoint { get; }
        /// <summary>Opacity of a shapefile layer's fill, 0 (clear) to 1 (solid).</summary>
        public LayerSetting<float> ShapeLayerFillTransparency { get; }
        /// <summary>Opacity of a picture layer, 0 (clear) to 1 (solid).</summary>
        public LayerSetting<float> ImageLayerPercentTransparent { get; }
        public ShapeColor ShapeFillColor { get; }
        public ShapeColor ShapeLineColor { get; }
        public ShapeColor ShapePointColor { get; }

        internal MapLayer Find(int handle) => layers.Find(l => l.Handle == handle);

        /// <summary>Adds a Shapefile or Image on top; returns its handle, or -1.</summary>
        public int AddLayer(object obj, bool visible)
        {
            if (!(obj is Shapefile) && !(obj is MapWinGIS.Image)) return -1;
            var c = palette[nextHandle % palette.Length];
            var l = new MapLayer { Handle = nextHandle++, Obj = obj, Visible = visible, FillColor = c, LineColor = 0x404040, PointColor = 0x0000C0 };
            layers.Add(l);
            if (!hasView && visible) ZoomToMaxVisibleExtents();
            Invalidate();
            return l.Handle;
        }

        public void RemoveLayer(int layerHandle) { layers.RemoveAll(l => l.Handle == layerHandle); Invalidate(); }
        public void RemoveAllLayers() { layers.Clear(); hasView = false; Invalidate(); }
        public int NumLayers => layers.Count;
        public int LayerHandle(int layerPosition) => layerPosition >= 0 && layerPosition < layers.Count ? layers[layerPosition].Handle : -1;
        public int LayerPosition(int layerHandle) => layers.FindIndex(l => l.Handle == layerHandle);
        public object GetObject(int layerHandle) => Find(layerHandle)?.Obj;

        public bool MoveLayer(int initialPosition, int targetPosition)
        {
            if (initialPosition < 0 || initialPosition >= layers.Count || targetPosition < 0 || targetPosition >= layers.Count) return false;
            var l = layers[initialPosition];
            layers.RemoveAt(initialPosition);
            layers.Insert(targetPosition, l);
            Invalidate();
            return true;
        }

        public bool MoveLayerUp(int initialPosition) => MoveLayer(initialPosition, initialPosition + 1);
        public bool MoveLayerDown(int initialPosition) => MoveLayer(initialPosition, initialPosition - 1);
        public bool MoveLayerTop(int initialPosition) => MoveLayer(initialPosition, layers.Count - 1);
        public bool MoveLayerBottom(int initialPosition) => MoveLayer(initialPosition, 0);

        // ------------------------------------------------------------ view

        public tkCursorMode CursorMode { get => cursorMode; set { cursorMode = value; UpdateCursor(); } }
        public tkCursor MapCursor { get => mapCursor; set { mapCursor = value; UpdateCursor(); } }
        /// <summary>The share by which a click zooms in or out.</summary>
        public double ZoomPercent { get; set; } = 0.3;

        void UpdateCursor()
        {
            switch (mapCursor)
            {
                case tkCursor.crsrArrow: Cursor = Cursors.Arrow; break;
                case tkCursor.crsrCross: Cursor = Cursors.Cross; break;
                case tkCursor.crsrWait: Cursor = Cursors.WaitCursor; break;
                default:
                    Cursor = cursorMode == tkCursorMode.cmPan ? Cursors.Hand
                        : cursorMode == tkCursorMode.cmNone ? Cursors.Default : Cursors.Cross;
                    break;
            }
        }

        int W => Math.Max(1, ClientSize.Width);
        int H => Math.Max(1, ClientSize.Height);

        /// <summary>The map area shown; setting it fits the area into the control. Nothing before any view is set.</summary>
        public Extents Extents
        {
            get
            {
                if (!hasView) return null;
                var e = new Extents();
                e.SetBounds(cx - scale * W / 2, cy - scale * H / 2, 0, cx + scale * W / 2, cy + scale * H / 2, 0);
                return e;
            }
            set
            {
                if (value == null) return;
                SetView(value, W, H);
                Invalidate();
            }
        }

        void SetView(Extents e, int w, int h)
        {
            cx = (e.xMin + e.xMax) / 2; cy = (e.yMin + e.yMax) / 2;
            double s = Math.Max((e.xMax - e.xMin) / w, (e.yMax - e.yMin) / h);
            if (s > 0) scale = s;
            hasView = true;
        }

        /// <summary>Shows all visible layers, with a small margin.</summary>
        public void ZoomToMaxVisibleExtents()
        {
            double x0 = double.MaxValue, y0 = double.MaxValue, x1 = double.MinValue, y1 = double.MinValue;
            foreach (var l in layers)
            {
                if (!l.Visible) continue;
                var e = l.Obj is Shapefile sf ? (sf.NumShapes > 0 ? sf.Extents : null) : ((MapWinGIS.Image)l.Obj).Extents;
                if (e == null) continue;
                x0 = Math.Min(x0, e.xMin); y0 = Math.Min(y0, e.yMin); x1 = Math.Max(x1, e.xMax); y1 = Math.Max(y1, e.yMax);
            }
            if (x0 > x1) return;
            double pad = Math.Max(x1 - x0, y1 - y0) * 0.02;
            var all = new Extents();
            all.SetBounds(x0 - pad, y0 - pad, 0, x1 + pad, y1 + pad, 0);
            Extents = all;
        }

        public void ZoomIn(double percent) { if (percent > 0 && percent < 1) { scale *= 1 - percent; Invalidate(); } }
        public void ZoomOut(double percent) { if (percent > 0) { scale *= 1 + percent; Invalidate(); } }

        public void PixelToProj(double pixelX, double pixelY, ref double projX, ref double projY)
        {
            projX = cx + (pixelX - W / 2.0) * scale;
            projY = cy - (pixelY - H / 2.0) * scale;
        }

        public void ProjToPixel(double projX, double projY, ref double pixelX, ref double pixelY)
        {
            pixelX = W / 2.0 + (projX - cx) / scale;
            pixelY = H / 2.0 - (projY - cy) / scale;
        }

        public void Redraw() => Invalidate();

        /// <summary>The given map area drawn at the control's size, placed on the map by its dX/dY and corner.</summary>
        public MapWinGIS.Image SnapShot(Extents boundBox)
        {
            if (boundBox == null) return null;
            int w = W, h = H;
            double ocx = cx, ocy = cy, oscale = scale; bool ohas = hasView;
            SetView(boundBox, w, h);
            var bmp = new Bitmap(w, h);
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(BackColor);
                Render(g, w, h);
            }
            var img = new ImageClass { Picture = bmp, dX = scale, dY = scale, XllCenter = cx - scale * (w - 1) / 2, YllCenter = cy - scale * (h - 1) / 2 };
            cx = ocx; cy = ocy; scale = oscale; hasView = ohas;
            return img;
        }

        // ------------------------------------------------------------ drawing

        static Color Ole(uint c, float opacity = 1) =>
            Color.FromArgb((int)(opacity * 255), (int)(c & 0xFF), (int)((c >> 8) & 0xFF), (int)((c >> 16) & 0xFF));

        PointF Pix(MapWinGIS.Point p, int w, int h) =>
            new PointF((float)(w / 2.0 + (p.x - cx) / scale), (float)(h / 2.0 - (p.y - cy) / scale));

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (hasView) Render(e.Graphics, W, H);
            if (dragging && cursorMode != tkCursorMode.cmPan)
                using (var pen = new Pen(Color.Black) { DashStyle = DashStyle.Dash })
                    e.Graphics.DrawRectangle(pen, Rectangle.FromLTRB(Math.Min(dragStart.X, dragNow.X), Math.Min(dragStart.Y, dragNow.Y),
                        Math.Max(dragStart.X, dragNow.X), Math.Max(dragStart.Y, dragNow.Y)));
        }

        void Render(Graphics g, int w, int h)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            foreach (var l in layers)
            {
                if (!l.Visible) continue;
                if (l.Obj is MapWinGIS.Image img) { DrawImage(g, img, l.ImageOpacity, w, h); continue; }
                var sf = (Shapefile)l.Obj;
                for (int i = 0; i < sf.NumShapes; i++)
                {
                    var shp = sf.Shape(i);
                    ShpfileType fam = Shapefile.Family(shp.ShapeType == ShpfileType.SHP_NULLSHAPE ? sf.ShapefileType : shp.ShapeType);
                    if (fam == ShpfileType.SHP_POINT || fam == ShpfileType.SHP_MULTIPOINT)
                    {
                        if (!l.DrawPoint) continue;
                        using (var b = new SolidBrush(Ole(l.ShapePoint.TryGetValue(i, out uint pc) ? pc : l.PointColor)))
                            foreach (var p in shp.Points)
                            {
                                var q = Pix(p, w, h);
                                g.FillRectangle(b, q.X - l.PointSize / 2, q.Y - l.PointSize / 2, l.PointSize, l.PointSize);
                            }
                        continue;
                    }
                    using (var path = new GraphicsPath(FillMode.Alternate))
                    {
                        foreach (var part in shp.PartList())
                        {
                            var pts = part.ConvertAll(p => Pix(p, w, h)).ToArray();
                            if (pts.Length < 2) continue;
                            path.StartFigure();
                            path.AddLines(pts);
                            if (fam != ShpfileType.SHP_POLYLINE) path.CloseFigure();
                        }
                        if (fam != ShpfileType.SHP_POLYLINE && l.DrawFill)
                            using (var b = new SolidBrush(Ole(l.ShapeFill.TryGetValue(i, out uint fc) ? fc : l.FillColor, l.FillOpacity)))
                                g.FillPath(b, path);
                        if (l.DrawLine || fam == ShpfileType.SHP_POLYLINE)
                            using (var pen = new Pen(Ole(l.ShapeLine.TryGetValue(i, out uint lc) ? lc : l.LineColor), l.LineWidth))
                                g.DrawPath(pen, path);
                    }
                }
            }
        }

        void DrawImage(Graphics g, MapWinGIS.Image img, float opacity, int w, int h)
        {
            if (img.Picture == null) return;
            var e = img.Extents;
            var a = Pix(new MapWinGIS.Point { x = e.xMin, y = e.yMax }, w, h);
            var b = Pix(new MapWinGIS.Point { x = e.xMax, y = e.yMin }, w, h);
            var attr = new ImageAttributes();
            attr.SetColorMatrix(new ColorMatrix { Matrix33 = opacity });
            g.DrawImage(img.Picture, new[] { a, new PointF(b.X, a.Y), new PointF(a.X, b.Y) },
                new RectangleF(0, 0, img.Width, img.Height), GraphicsUnit.Pixel, attr);
        }

        // ------------------------------------------------------------ mouse

        static int Button(MouseButtons b) => (b & MouseButtons.Left) != 0 ? 1 : (b & MouseButtons.Right) != 0 ? 2 : (b & MouseButtons.Middle) != 0 ? 4 : 0;
        static int Shift() => ((ModifierKeys & Keys.Shift) != 0 ? 1 : 0) | ((ModifierKeys & Keys.Control) != 0 ? 2 : 0) | ((ModifierKeys & Keys.Alt) != 0 ? 4 : 0);

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            double px = 0, py = 0;
            PixelToProj(e.X, e.Y, ref px, ref py);
            MouseDownEvent?.Invoke(this, new _DMapEvents_MouseDownEvent(Button(e.Button), Shift(), e.X, e.Y));
            if (e.Button != MouseButtons.Left || cursorMode == tkCursorMode.cmNone || !hasView) return;
            if (cursorMode == tkCursorMode.cmZoomOut)
            {
                cx = px; cy = py;
                ZoomOut(ZoomPercent);
                return;
            }
            dragging = true;
            dragStart = dragNow = e.Location;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            MouseMoveEvent?.Invoke(this, new _DMapEvents_MouseMoveEvent(Button(e.Button), Shift(), e.X, e.Y));
            if (!dragging) return;
            if (cursorMode == tkCursorMode.cmPan)
            {
                cx -= (e.X - dragNow.X) * scale;
                cy += (e.Y - dragNow.Y) * scale;
            }
            dragNow = e.Location;
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (!dragging) return;
            dragging = false;
            dragNow = e.Location;
            var box = Rectangle.FromLTRB(Math.Min(dragStart.X, dragNow.X), Math.Min(dragStart.Y, dragNow.Y),
                Math.Max(dragStart.X, dragNow.X), Math.Max(dragStart.Y, dragNow.Y));
            if (cursorMode == tkCursorMode.cmZoomIn)
            {
                if (box.Width < 4 || box.Height < 4)
                {
                    PixelToProj(e.X, e.Y, ref cx, ref cy);
                    ZoomIn(ZoomPercent);
                }
                else
                {
                    double x0 = 0, y0 = 0, x1 = 0, y1 = 0;
                    PixelToProj(box.Left, box.Bottom, ref x0, ref y0);
                    PixelToProj(box.Right, box.Top, ref x1, ref y1);
                    var ext = new Extents();
                    ext.SetBounds(x0, y0, 0, x1, y1, 0);
                    Extents = ext;
                }
            }
            else if (cursorMode == tkCursorMode.cmSelection)
                SelectBoxFinal?.Invoke(this, new _DMapEvents_SelectBoxFinalEvent(box.Left, box.Right, box.Bottom, box.Top));
            Invalidate();
        }
    }
}
