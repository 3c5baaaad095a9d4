// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// Viewport, limits, projection centre, grid lines and the panels drawn over the map.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dundas.Maps.WinControl
{
    /// <summary>Geographic limits of the map (degrees). When a maximum is not above its minimum, the content's bounds are used.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class MapLimits
    {
        internal MapControl owner;
        private double minimumX, maximumX, minimumY, maximumY;
        public double MinimumX { get { return minimumX; } set { minimumX = value; Changed(); } }
        public double MaximumX { get { return maximumX; } set { maximumX = value; Changed(); } }
        public double MinimumY { get { return minimumY; } set { minimumY = value; Changed(); } }
        public double MaximumY { get { return maximumY; } set { maximumY = value; Changed(); } }
        private void Changed() { if (owner != null) owner.Invalidate(); }
    }

    /// <summary>Centre of the projection (degrees).</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ProjectionCenter
    {
        internal MapControl owner;
        private double x, y;
        public double X { get { return x; } set { x = value; if (owner != null) owner.Invalidate(); } }
        public double Y { get { return y; } set { y = value; if (owner != null) owner.Invalidate(); } }
    }

    /// <summary>Meridians or parallels.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class GridAttributes
    {
        internal MapControl owner;
        private bool visible = true;
        private bool showLabels = true;
        private Color lineColor = Color.FromArgb(90, Color.Gray);
        private double interval = 10.0;
        public bool Visible { get { return visible; } set { visible = value; if (owner != null) owner.Invalidate(); } }
        public bool ShowLabels { get { return showLabels; } set { showLabels = value; if (owner != null) owner.Invalidate(); } }
        internal Color LineColor { get { return lineColor; } set { lineColor = value; } }
        internal double Interval { get { return interval; } set { interval = value > 0 ? value : 10.0; } }
    }

    /// <summary>The map area: location and size in percent of the control; zoom in percent (100 = the extent fits).</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class Viewport
    {
        internal MapControl owner;
        private readonly MapLocation location;
        private readonly MapSize size;
        private readonly ViewCenter viewCenter;
        private float zoom = 100f;
        private float minimumZoom = 20f;
        private float maximumZoom = 2000f;
        private bool enablePanning = true;

        internal Viewport(MapControl owner)
        {
            this.owner = owner;
            location = new MapLocation(this, 0f, 0f);
            size = new MapSize(this, 100f, 100f);
            viewCenter = new ViewCenter(this, 50f, 50f);
        }

        public MapLocation Location { get { return location; } }
        public MapSize Size { get { return size; } }
        public ViewCenter ViewCenter { get { return viewCenter; } }
        public bool EnablePanning { get { return enablePanning; } set { enablePanning = value; } }
        public float MinimumZoom { get { return minimumZoom; } set { minimumZoom = value; } }
        public float MaximumZoom { get { return maximumZoom; } set { maximumZoom = value; } }

        public float Zoom
        {
            get { return zoom; }
            set
            {
                if (value <= 0 || value == zoom) return;
                zoom = value;
                if (owner != null) owner.OnZoomChanged();
            }
        }
    }

    /// <summary>Base of the panels: Location in percent of the control (or of the viewport when docked inside it), Size in pixels.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public abstract class MapPanel
    {
        internal MapControl owner;
        private readonly MapLocation location;
        private readonly MapSize size;
        private bool visible;
        private bool dockedInsideViewport = true;

        internal MapPanel(MapControl owner, float x, float y, float width, float height, bool visible)
        {
            this.owner = owner;
            location = new MapLocation(this, x, y);
            size = new MapSize(this, width, height);
            this.visible = visible;
        }

        internal MapControl Owner { get { return owner; } }
        public MapLocation Location { get { return location; } }
        public MapSize Size { get { return size; } }
        public bool Visible { get { return visible; } set { visible = value; if (owner != null) owner.Invalidate(); } }
        public bool DockedInsideViewport { get { return dockedInsideViewport; } set { dockedInsideViewport = value; if (owner != null) owner.Invalidate(); } }

        /// <summary>The panel's rectangle in pixels.</summary>
        internal RectangleF GetPixelRect()
        {
            RectangleF area = dockedInsideViewport ? owner.GetViewportRect() : owner.GetContentRect();
            return new RectangleF(area.X + area.Width * location.X / 100f, area.Y + area.Height * location.Y / 100f, size.Width, size.Height);
        }

        internal abstract void Draw(MapGraphics g);

        internal static RectangleF ToRelative(MapGraphics g, RectangleF px)
        {
            SizeF s = g.AreaSize;
            return new RectangleF(px.X * 100f / s.Width, px.Y * 100f / s.Height, px.Width * 100f / s.Width, px.Height * 100f / s.Height);
        }

        internal static void DrawBack(MapGraphics g, RectangleF r)
        {
            using (GraphicsPath p = g.CreateRoundedRectanglePath(r, new float[] { 6, 6, 6, 6, 6, 6, 6, 6 }))
            using (SolidBrush b = new SolidBrush(Color.FromArgb(150, Color.White)))
            using (Pen pen = new Pen(Color.FromArgb(160, Color.Gray)))
            {
                g.Graphics.FillPath(b, p);
                g.Graphics.DrawPath(pen, p);
            }
        }
    }

    /// <summary>Zoom buttons and a track with tick marks.</summary>
    public class ZoomPanel : MapPanel
    {
        private int tickCount = 10;
        private bool snapToTickMarks;
        private PanelButton zoomIn, zoomOut;

        internal ZoomPanel(MapControl owner) : base(owner, 1f, 32f, 32f, 160f, false) { }

        public int TickCount { get { return tickCount; } set { tickCount = Math.Max(2, value); if (owner != null) owner.Invalidate(); } }
        public bool SnapToTickMarks { get { return snapToTickMarks; } set { snapToTickMarks = value; } }

        /// <summary>Zoom value of tick i (ticks spread evenly on a log scale between the viewport's minimum and maximum zoom).</summary>
        internal float TickValue(int i)
        {
            Viewport v = owner.Viewport;
            double lo = Math.Log(Math.Max(0.01, v.MinimumZoom)), hi = Math.Log(Math.Max(0.01, v.MaximumZoom));
            return (float)Math.Exp(lo + (hi - lo) * i / (tickCount - 1));
        }

        /// <summary>The zoom one step in or out from the current one.</summary>
        internal float StepZoom(bool zoomIn)
        {
            Viewport v = owner.Viewport;
            float z = v.Zoom;
            if (snapToTickMarks)
            {
                if (zoomIn)
                {
                    for (int i = 0; i < tickCount; i++) if (TickValue(i) > z * 1.001f) return TickValue(i);
                    return v.MaximumZoom;
                }
                for (int i = tickCount - 1; i >= 0; i--) if (TickValue(i) < z * 0.999f) return TickValue(i);
                return v.MinimumZoom;
            }
            float n = zoomIn ? z * 1.25f : z / 1.25f;
            return Math.Max(v.MinimumZoom, Math.Min(v.MaximumZoom, n));
        }

        internal override void Draw(MapGraphics g)
        {
            RectangleF r = GetPixelRect();
            DrawBack(g, r);
            float bs = Math.Min(r.Width - 6, 24f);
            if (zoomIn == null)
            {
                zoomIn = new PanelButton(this, PanelButtonType.ZoomButton, PanelButtonStyle.RoundedRectangle, delegate { owner.ZoomTo(StepZoom(true)); });
                zoomOut = new PanelButton(this, PanelButtonType.ZoomOut, PanelButtonStyle.RoundedRectangle, delegate { owner.ZoomTo(StepZoom(false)); });
            }
            zoomIn.Bounds = ToRelative(g, new RectangleF(r.X + (r.Width - bs) / 2, r.Y + 3, bs, bs));
            zoomOut.Bounds = ToRelative(g, new RectangleF(r.X + (r.Width - bs) / 2, r.Bottom - 3 - bs, bs, bs));
            zoomIn.Draw(g);
            zoomOut.Draw(g);
            float top = r.Y + bs + 10, bottom = r.Bottom - bs - 10;
            if (bottom <= top) return;
            float cx = r.X + r.Width / 2;
            using (Pen pen = new Pen(Color.Gray, 2))
            {
                g.Graphics.DrawLine(pen, cx, top, cx, bottom);
                for (int i = 0; i < tickCount; i++)
                {
                    float y = bottom - (bottom - top) * i / (tickCount - 1);
                    g.Graphics.DrawLine(Pens.Gray, cx - 5, y, cx + 5, y);
                }
            }
            Viewport v = owner.Viewport;
            double lo = Math.Log(Math.Max(0.01, v.MinimumZoom)), hi = Math.Log(Math.Max(0.01, v.MaximumZoom));
            double t = hi > lo ? (Math.Log(Math.Max(0.01, v.Zoom)) - lo) / (hi - lo) : 0;
            t = Math.Max(0, Math.Min(1, t));
            float ty = bottom - (float)((bottom - top) * t);
            RectangleF thumb = new RectangleF(cx - bs / 2, ty - 4, bs, 8);
            g.Graphics.FillRectangle(Brushes.White, thumb);
            g.Graphics.DrawRectangle(Pens.DimGray, thumb.X, thumb.Y, thumb.Width, thumb.Height);
        }
    }

    /// <summary>Arrow buttons that pan the map, and a centre button that restores the view.</summary>
    public class NavigationPanel : MapPanel
    {
        private PanelButton south, east, west, center, north;

        internal NavigationPanel(MapControl owner) : base(owner, 1f, 1f, 72f, 72f, false) { }

        internal override void Draw(MapGraphics g)
        {
            RectangleF r = GetPixelRect();
            DrawBack(g, r);
            if (south == null)
            {
                // The north button is a NavigationButton-type triangle (the type list has no north value).
                north = new PanelButton(this, PanelButtonType.NavigationButton, PanelButtonStyle.Triangle, delegate { owner.PanBy(0f, -10f); });
                south = new PanelButton(this, PanelButtonType.NaviagateSouth, PanelButtonStyle.Triangle, delegate { owner.PanBy(0f, 10f); });
                east = new PanelButton(this, PanelButtonType.NaviagateEast, PanelButtonStyle.Triangle, delegate { owner.PanBy(10f, 0f); });
                west = new PanelButton(this, PanelButtonType.NaviagateWest, PanelButtonStyle.Triangle, delegate { owner.PanBy(-10f, 0f); });
                center = new PanelButton(this, PanelButtonType.NaviagateCenter, PanelButtonStyle.Circle, delegate { owner.PanBy(float.NaN, float.NaN); });
            }
            float s = r.Width / 3f;
            north.Bounds = ToRelative(g, new RectangleF(r.X + s, r.Y, s, s));
            south.Bounds = ToRelative(g, new RectangleF(r.X + s, r.Y + 2 * s, s, s));
            west.Bounds = ToRelative(g, new RectangleF(r.X, r.Y + s, s, s));
            east.Bounds = ToRelative(g, new RectangleF(r.X + 2 * s, r.Y + s, s, s));
            center.Bounds = ToRelative(g, new RectangleF(r.X + s, r.Y + s, s, s));
            north.Draw(g);
            south.Draw(g);
            west.Draw(g);
            east.Draw(g);
            center.Draw(g);
        }
    }

    /// <summary>A legend box of the custom colours of the first shape rule.</summary>
    public class ColorSwatchPanel : MapPanel
    {
        internal ColorSwatchPanel(MapControl owner) : base(owner, 1f, 85f, 180f, 60f, false) { }

        internal override void Draw(MapGraphics g)
        {
            RectangleF r = GetPixelRect();
            DrawBack(g, r);
            if (owner.ShapeRules.Count == 0) return;
            CustomColorCollection colors = owner.ShapeRules[0].CustomColors;
            if (colors.Count == 0) return;
            float w = (r.Width - 8) / colors.Count;
            for (int i = 0; i < colors.Count; i++)
            {
                using (SolidBrush b = new SolidBrush(colors[i].Color))
                {
                    g.Graphics.FillRectangle(b, r.X + 4 + i * w, r.Y + 4, Math.Max(1f, w), r.Height / 2);
                }
            }
        }
    }

    /// <summary>A scale bar in kilometres (1 degree of latitude = 111.32 km).</summary>
    public class DistanceScalePanel : MapPanel
    {
        internal DistanceScalePanel(MapControl owner) : base(owner, 75f, 90f, 130f, 40f, false) { }

        internal override void Draw(MapGraphics g)
        {
            RectangleF r = GetPixelRect();
            DrawBack(g, r);
            double pxPerDegree = owner.PixelsPerDegreeLatitude();
            if (pxPerDegree <= 0) return;
            double kmAcross = (r.Width - 16) / pxPerDegree * 111.32;
            double nice = Math.Pow(10, Math.Floor(Math.Log10(kmAcross)));
            if (nice * 5 <= kmAcross) nice *= 5;
            else if (nice * 2 <= kmAcross) nice *= 2;
            float len = (float)(nice / 111.32 * pxPerDegree);
            float y = r.Y + r.Height * 0.65f;
            g.Graphics.DrawLine(Pens.Black, r.X + 8, y, r.X + 8 + len, y);
            g.Graphics.DrawLine(Pens.Black, r.X + 8, y - 4, r.X + 8, y + 4);
            g.Graphics.DrawLine(Pens.Black, r.X + 8 + len, y - 4, r.X + 8 + len, y + 4);
            g.Graphics.DrawString(nice + " km", owner.Font, Brushes.Black, r.X + 8, r.Y + 2);
        }
    }
}
