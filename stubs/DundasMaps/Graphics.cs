// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// Drawing helpers (MapGraphics), the frame settings, the renderer base and the map-object base.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;

namespace Dundas.Maps.WinControl
{
    /// <summary>
    /// Wraps a Graphics. Relative coordinates are percent (0..100) of the drawing area, which is the
    /// map control's client size, or the visible bounds of the Graphics when there is no control.
    /// </summary>
    internal class MapGraphics
    {
        private Graphics graphics;
        private object common;

        public MapGraphics(object common)
        {
            this.common = common;
        }

        public Graphics Graphics
        {
            get { return graphics; }
            set { graphics = value; }
        }

        /// <summary>Size in pixels of the area that relative coordinates refer to.</summary>
        internal SizeF AreaSize
        {
            get
            {
                CommonElements ce = common as CommonElements;
                if (ce != null && ce.Core != null && ce.Core.Control != null)
                {
                    Size s = ce.Core.Control.ClientSize;
                    if (s.Width > 0 && s.Height > 0) return new SizeF(s.Width, s.Height);
                }
                if (graphics != null)
                {
                    RectangleF v = graphics.VisibleClipBounds;
                    if (v.Width > 0 && v.Height > 0) return new SizeF(v.Right, v.Bottom);
                }
                return new SizeF(100f, 100f);
            }
        }

        public Region Clip
        {
            get { return graphics.Clip; }
            set { graphics.Clip = value; }
        }

        /// <summary>Relative rectangle to absolute (pixels).</summary>
        public RectangleF GetAbsoluteRectangle(RectangleF relative)
        {
            SizeF s = AreaSize;
            return new RectangleF(relative.X * s.Width / 100f, relative.Y * s.Height / 100f,
                relative.Width * s.Width / 100f, relative.Height * s.Height / 100f);
        }

        public PointF GetAbsolutePoint(PointF relative)
        {
            SizeF s = AreaSize;
            return new PointF(relative.X * s.Width / 100f, relative.Y * s.Height / 100f);
        }

        public SizeF GetRelativeSize(SizeF absolute)
        {
            SizeF s = AreaSize;
            return new SizeF(absolute.Width * 100f / s.Width, absolute.Height * 100f / s.Height);
        }

        /// <summary>Rounded rectangle path; radii holds 8 values (horizontal/vertical radius per corner, clockwise from top-left); null gives a plain rectangle.</summary>
        public GraphicsPath CreateRoundedRectanglePath(RectangleF rect, float[] radii)
        {
            GraphicsPath path = new GraphicsPath();
            if (rect.Width <= 0 || rect.Height <= 0)
            {
                return path;
            }
            if (radii == null || radii.Length < 8)
            {
                path.AddRectangle(rect);
                return path;
            }
            float[] r = new float[8];
            for (int i = 0; i < 8; i++)
            {
                float limit = (i % 2 == 0) ? rect.Width / 2f : rect.Height / 2f;
                r[i] = Math.Max(0.01f, Math.Min(radii[i], limit));
            }
            path.AddArc(rect.X, rect.Y, 2 * r[0], 2 * r[1], 180, 90);
            path.AddArc(rect.Right - 2 * r[2], rect.Y, 2 * r[2], 2 * r[3], 270, 90);
            path.AddArc(rect.Right - 2 * r[4], rect.Bottom - 2 * r[5], 2 * r[4], 2 * r[5], 0, 90);
            path.AddArc(rect.X, rect.Bottom - 2 * r[7], 2 * r[6], 2 * r[7], 90, 90);
            path.CloseFigure();
            return path;
        }

        /// <summary>Soft shadow: concentric rounded rectangles shading from edgeColor (outside) to centerColor (inside) over 'size' pixels.</summary>
        public void DrawSoftShadow(RectangleF rect, float[] radii, float size, Color centerColor, Color edgeColor, float strength)
        {
            int steps = Math.Max(1, Math.Min(60, (int)Math.Ceiling(size)));
            for (int i = 0; i <= steps; i++)
            {
                float t = (float)i / steps;
                float w = (float)Math.Pow(t, Math.Max(0.1f, strength));
                Color c = Color.FromArgb(
                    Clamp(edgeColor.A + (centerColor.A - edgeColor.A) * w),
                    Clamp(edgeColor.R + (centerColor.R - edgeColor.R) * w),
                    Clamp(edgeColor.G + (centerColor.G - edgeColor.G) * w),
                    Clamp(edgeColor.B + (centerColor.B - edgeColor.B) * w));
                float inset = size * t;
                RectangleF r = RectangleF.Inflate(rect, -inset, -inset);
                if (r.Width <= 0 || r.Height <= 0) break;
                float[] rr = null;
                if (radii != null && radii.Length >= 8)
                {
                    rr = new float[8];
                    for (int k = 0; k < 8; k++) rr[k] = Math.Max(0f, radii[k] - inset);
                }
                using (GraphicsPath p = CreateRoundedRectanglePath(r, rr))
                using (SolidBrush b = new SolidBrush(c))
                {
                    graphics.FillPath(b, p);
                }
            }
        }

        private static int Clamp(float v)
        {
            return (int)Math.Max(0, Math.Min(255, Math.Round(v)));
        }

        /// <summary>Fills a path with the back settings and strokes it with the border settings.</summary>
        public void FillPath(GraphicsPath path, Color backColor, MapHatchStyle backHatchStyle, string backImage, MapImageWrapMode backImageMode, Color backImageTranspColor, MapImageAlign backImageAlign, GradientType backGradientType, Color backSecondaryColor, Color borderColor, int borderWidth, MapDashStyle borderStyle, PenAlignment penAlignment)
        {
            if (path == null || path.PointCount == 0) return;
            RectangleF bounds = path.GetBounds();
            if (!backColor.IsEmpty && backColor.A > 0 && bounds.Width > 0 && bounds.Height > 0)
            {
                using (Brush brush = CreateGradientBrush(bounds, backColor, backSecondaryColor.IsEmpty ? backColor : backSecondaryColor, backGradientType))
                {
                    graphics.FillPath(brush, path);
                }
            }
            if (borderWidth > 0 && !borderColor.IsEmpty && borderColor.A > 0 && borderStyle != MapDashStyle.NotSet)
            {
                using (Pen pen = new Pen(borderColor, borderWidth))
                {
                    pen.Alignment = penAlignment;
                    pen.DashStyle = ToDashStyle(borderStyle);
                    graphics.DrawPath(pen, path);
                }
            }
        }

        internal static DashStyle ToDashStyle(MapDashStyle style)
        {
            switch (style)
            {
                case MapDashStyle.Dash: return DashStyle.Dash;
                case MapDashStyle.DashDot: return DashStyle.DashDot;
                case MapDashStyle.DashDotDot: return DashStyle.DashDotDot;
                case MapDashStyle.Dot: return DashStyle.Dot;
                default: return DashStyle.Solid;
            }
        }

        /// <summary>Brush for a gradient between two colours over the bounds.</summary>
        public Brush CreateGradientBrush(RectangleF bounds, Color color, Color secondColor, GradientType type)
        {
            if (bounds.Width < 1) bounds.Width = 1;
            if (bounds.Height < 1) bounds.Height = 1;
            switch (type)
            {
                case GradientType.LeftRight:
                    return new LinearGradientBrush(bounds, color, secondColor, LinearGradientMode.Horizontal);
                case GradientType.TopBottom:
                    return new LinearGradientBrush(bounds, color, secondColor, LinearGradientMode.Vertical);
                case GradientType.DiagonalLeft:
                    return new LinearGradientBrush(bounds, color, secondColor, LinearGradientMode.ForwardDiagonal);
                case GradientType.DiagonalRight:
                    return new LinearGradientBrush(bounds, color, secondColor, LinearGradientMode.BackwardDiagonal);
                case GradientType.HorizontalCenter:
                    {
                        LinearGradientBrush b = new LinearGradientBrush(bounds, color, secondColor, LinearGradientMode.Vertical);
                        b.SetBlendTriangularShape(0.5f);
                        return b;
                    }
                case GradientType.VerticalCenter:
                    {
                        LinearGradientBrush b = new LinearGradientBrush(bounds, color, secondColor, LinearGradientMode.Horizontal);
                        b.SetBlendTriangularShape(0.5f);
                        return b;
                    }
                case GradientType.Center:
                    {
                        GraphicsPath p = new GraphicsPath();
                        p.AddEllipse(RectangleF.Inflate(bounds, bounds.Width * 0.2f, bounds.Height * 0.2f));
                        PathGradientBrush b = new PathGradientBrush(p);
                        b.CenterColor = secondColor;
                        b.SurroundColors = new Color[] { color };
                        return b;
                    }
                default:
                    return new SolidBrush(color);
            }
        }

        public void FillRectangle(Brush brush, RectangleF rect)
        {
            graphics.FillRectangle(brush, rect);
        }

        public void DrawEllipse(Pen pen, float x, float y, float width, float height)
        {
            graphics.DrawEllipse(pen, x, y, width, height);
        }

        public void DrawLine(Pen pen, float x1, float y1, float x2, float y2)
        {
            graphics.DrawLine(pen, x1, y1, x2, y2);
        }
    }

    /// <summary>Renderers of the frame styles, named after the renderer classes.</summary>
    public enum MapFrameStyle
    {
        None, ShadowBorder, ShadowBorderPlain, FlatShadowBorder, GlowBorder, GlowBorderTitled,
        GlowBorderRounded, GlowBorderRoundedTitled, GlowBorderSoft, GlowBorderSoftTitled,
        GlowBorderFlat, GlowBorderFlatTitled, GlowBorderShadowed, GlowBorderShadowedTitled,
        GlowBorderThin, GlowBorderThinTitled, GlowBorderTitledWide, GlowBorderTitledNarrow
    }

    /// <summary>Frame (border skin) settings of the map.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class Frame
    {
        private MapFrameStyle frameStyle = MapFrameStyle.None;
        private Color pageColor = Color.White;
        private Color backColor = Color.Gray;
        private MapHatchStyle backHatchStyle = MapHatchStyle.None;
        private string backImage = string.Empty;
        private MapImageWrapMode backImageMode = MapImageWrapMode.Scaled;
        private Color backImageTranspColor = Color.Empty;
        private MapImageAlign backImageAlign = MapImageAlign.TopLeft;
        private GradientType backGradientType = GradientType.None;
        private Color backSecondaryColor = Color.Empty;
        private Color borderColor = Color.DarkGray;
        private int borderWidth = 1;
        private MapDashStyle borderStyle = MapDashStyle.Solid;

        public MapFrameStyle FrameStyle { get { return frameStyle; } set { frameStyle = value; } }
        public Color PageColor { get { return pageColor; } set { pageColor = value; } }
        public Color BackColor { get { return backColor; } set { backColor = value; } }
        public MapHatchStyle BackHatchStyle { get { return backHatchStyle; } set { backHatchStyle = value; } }
        public string BackImage { get { return backImage; } set { backImage = value; } }
        public MapImageWrapMode BackImageMode { get { return backImageMode; } set { backImageMode = value; } }
        public Color BackImageTranspColor { get { return backImageTranspColor; } set { backImageTranspColor = value; } }
        public MapImageAlign BackImageAlign { get { return backImageAlign; } set { backImageAlign = value; } }
        public GradientType BackGradientType { get { return backGradientType; } set { backGradientType = value; } }
        public Color BackSecondaryColor { get { return backSecondaryColor; } set { backSecondaryColor = value; } }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; } }
        public int BorderWidth { get { return borderWidth; } set { borderWidth = value; } }
        public MapDashStyle BorderStyle { get { return borderStyle; } set { borderStyle = value; } }

        /// <summary>Creates the renderer of the current style, or null for None.</summary>
        internal BorderRendererBase CreateRenderer()
        {
            if (frameStyle == MapFrameStyle.None) return null;
            Type t = typeof(Frame).Assembly.GetType("Dundas.Maps.WinControl." + frameStyle.ToString());
            return t == null ? null : (BorderRendererBase)Activator.CreateInstance(t, true);
        }

        /// <summary>Shrinks the relative content rectangle through the renderer's AdjustAreasPosition (called on the concrete type).</summary>
        internal static void AdjustAreas(BorderRendererBase renderer, MapGraphics graph, ref RectangleF rect)
        {
            MethodInfo m = renderer.GetType().GetMethod("AdjustAreasPosition");
            object[] args = new object[] { graph, rect };
            m.Invoke(renderer, args);
            rect = (RectangleF)args[1];
        }

        /// <summary>Draws the frame through the renderer's DrawBorder (called on the concrete type).</summary>
        internal void Draw(BorderRendererBase renderer, MapGraphics graph, RectangleF rect)
        {
            MethodInfo m = renderer.GetType().GetMethod("DrawBorder");
            m.Invoke(renderer, new object[] { graph, this, rect, BackColor, BackHatchStyle, BackImage, BackImageMode,
                BackImageTranspColor, BackImageAlign, BackGradientType, BackSecondaryColor, BorderColor, BorderWidth, BorderStyle });
        }
    }

    /// <summary>Plain base of the frame renderers; the renderers declare their own members.</summary>
    internal class BorderRendererBase
    {
    }

    internal interface IToolTipProvider
    {
        string GetToolTip();
    }

    /// <summary>Hot regions registered while painting, hit-tested on mouse events.</summary>
    internal class HitTestRegistry
    {
        private readonly ArrayList objects = new ArrayList();
        private readonly ArrayList regions = new ArrayList();

        public void AddHotRegion(object obj, GraphicsPath[] paths)
        {
            GraphicsPath copy = new GraphicsPath();
            foreach (GraphicsPath p in paths)
            {
                if (p != null && p.PointCount > 0) copy.AddPath(p, false);
            }
            objects.Add(obj);
            regions.Add(copy);
        }

        public void Clear()
        {
            foreach (GraphicsPath p in regions) p.Dispose();
            objects.Clear();
            regions.Clear();
        }

        /// <summary>The last registered object whose region holds the point, or null.</summary>
        public object HitTest(PointF pt)
        {
            for (int i = objects.Count - 1; i >= 0; i--)
            {
                GraphicsPath p = (GraphicsPath)regions[i];
                if (p.PointCount > 0 && (p.IsVisible(pt) || p.GetBounds().Contains(pt))) return objects[i];
            }
            return null;
        }
    }

    internal class MapState
    {
        private readonly HitTestRegistry registry = new HitTestRegistry();
        public HitTestRegistry HitTestRegistry { get { return registry; } }
    }

    /// <summary>What the objects of one map share.</summary>
    internal class CommonElements
    {
        private readonly MapCore core;
        private readonly MapState state = new MapState();
        internal CommonElements(MapCore core) { this.core = core; }
        public MapCore Core { get { return core; } }
        public MapState State { get { return state; } }
    }

    /// <summary>Base of the objects that belong to a map.</summary>
    internal class MapObject
    {
        private object parent;

        public MapObject(object parent)
        {
            this.parent = parent;
        }

        public object Parent
        {
            get { return parent; }
            set { parent = value; }
        }

        /// <summary>The shared elements of the map this object belongs to, found through the parents.</summary>
        public CommonElements Common
        {
            get
            {
                object p = parent;
                for (int i = 0; i < 32 && p != null; i++)
                {
                    if (p is CommonElements) return (CommonElements)p;
                    if (p is MapCore) return ((MapCore)p).Common;
                    if (p is MapControl) return ((MapControl)p).Core.Common;
                    if (p is MapObject) p = ((MapObject)p).Parent;
                    else if (p is MapPanel) p = ((MapPanel)p).Owner;
                    else return null;
                }
                return null;
            }
        }
    }
}
