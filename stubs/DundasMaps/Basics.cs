// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// Small shared pieces: the string pass-through, resource texts, enums and value classes.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace Dundas.Utilities
{
    /// <summary>Placeholder type; the namespace is imported by the designer files.</summary>
    internal static class UtilitiesNamespace
    {
    }
}

namespace Dundas.Maps.Design
{
    /// <summary>Buttons of the import wizard.</summary>
    [Flags]
    public enum WizardButtons
    {
        Back = 1,
        Next = 2,
        Finish = 4,
        Cancel = 8,
        All = Back | Next | Finish | Cancel
    }
}

namespace Dundas.Maps.WinControl
{
    /// <summary>Stand-in: returns its argument unchanged (no decoding is done).</summary>
    internal static class StringDecoder
    {
        internal static string a(string s) { return s; }
        internal static string Decode(string s) { return s; }
    }

    /// <summary>Texts of the designer (plain texts of this stand-in).</summary>
    internal static class SR
    {
        internal static string DesignerVerbReset { get { return "Reset"; } }
        internal static string DesignerVerbLoadShapeFile { get { return "Create Groups..."; } }
        internal static string DesignerVerbAppendToShapeFile { get { return "Load Shape File..."; } }
        internal static string DesignerVerbLoadMapFile { get { return "Load Map File..."; } }
        internal static string DesignerVerbSaveMapFile { get { return "Save Map File..."; } }
        internal static string DesignerVerbSetDefaultFonts { get { return "Set Default Fonts"; } }
        internal static string DesignerVerbRegistryOptions { get { return "Designer Options..."; } }
        internal static string ExceptionNoSampleShapesShapesMissing { get { return "The map has no shapes."; } }
        internal static string ExceptionNoSampleShapeFieldsMissing { get { return "The map has no shape fields."; } }
        internal static string ExceptionMultipleFilesDifferentShapeTypes { get { return "The files hold different shape types."; } }
        internal static string ExceptionMultipleFilesDifferentShapeDatabase { get { return "The files hold different data columns."; } }
        internal static string ExceptionLoadResetAssembly { get { return "The reset helper could not be loaded."; } }
        internal static string ExceptionLoadResetAssembly1 { get { return "The reset helper could not be loaded. "; } }
        internal static string ExceptionLoadResetAssembly2 { get { return "Keep resetting new maps?"; } }
        internal static string FileDialogSHPFilter { get { return "Shapefiles (*.shp)|*.shp"; } }
        internal static string FileDialogMapFilter { get { return "XML map files (*.xws)|*.xws|Binary map files (*.*)|*.*"; } }
        internal static string MessageBoxCaptionError { get { return "Error"; } }
        internal static string FontLbl { get { return "Reset all fonts of the map to their defaults?"; } }
        internal static string FontMessageBoxCaption { get { return "Default Fonts"; } }
    }

    /// <summary>Message texts looked up by key (plain texts of this stand-in; unknown keys come back as they are).</summary>
    internal static class MessageLookup
    {
        internal static string Get(string key)
        {
            switch (key)
            {
                case "dgWrapperMarginsConverter_destinationTypeNull": return "The destination type is null.";
                case "dgWrapperMarginsConverter_format": return "Expected four integers: left, top, right, bottom.";
                default: return key;
            }
        }
    }

    public enum GradientType { None, LeftRight, TopBottom, Center, DiagonalLeft, DiagonalRight, HorizontalCenter, VerticalCenter }
    public enum MapHatchStyle { None }
    public enum MapImageWrapMode { Unscaled, Scaled }
    public enum MapImageAlign { TopLeft, Center }
    public enum MapDashStyle { NotSet, Dash, DashDot, DashDotDot, Dot, Solid }
    public enum PanelButtonStyle { Rectangle, Circle, RoundedRectangle, Triangle }

    /// <summary>Button kinds; the navigation kinds carry the NavigationButton bit.</summary>
    [Flags]
    public enum PanelButtonType
    {
        Unknown = 0,
        NavigationButton = 0x10,
        NaviagateSouth = 0x11,
        NaviagateEast = 0x12,
        NaviagateWest = 0x14,
        NaviagateCenter = 0x18,
        ZoomButton = 0x100,
        ZoomOut = 0x200
    }

    public enum ShapeType { Null = 0, Point = 1, PolyLine = 3, Polygon = 5, MultiPoint = 8 }
    public enum ColumnImportMode { FirstValue, Sum, Average }
    public enum SerializationFormat { Xml, Binary }
    public enum SerializationContent { All }
    public enum MarkerStyle { None, Rectangle, Circle, Diamond, Triangle, Star }
    public enum Projection { Equirectangular, Bonne }
    public enum ColoringMode { ColorRange, CustomColors }

    /// <summary>A point in map coordinates (X = longitude, Y = latitude).</summary>
    [TypeConverter(typeof(MapPointConverter))]
    public class MapPoint
    {
        private double x;
        private double y;
        public MapPoint(double x, double y) { this.x = x; this.y = y; }
        public double X { get { return x; } set { x = value; } }
        public double Y { get { return y; } set { y = value; } }
        public override bool Equals(object obj)
        {
            MapPoint p = obj as MapPoint;
            return p != null && p.x == x && p.y == y;
        }
        public override int GetHashCode() { return x.GetHashCode() ^ (y.GetHashCode() * 31); }
        public override string ToString() { return x.ToString(CultureInfo.InvariantCulture) + ", " + y.ToString(CultureInfo.InvariantCulture); }
    }

    /// <summary>A coordinate value (degrees).</summary>
    public class MapCoordinate
    {
        private double value;
        public MapCoordinate(double value) { this.value = value; }
        public static implicit operator double(MapCoordinate c) { return c == null ? 0.0 : c.value; }
        public override string ToString() { return value.ToString(CultureInfo.InvariantCulture); }
    }

    /// <summary>A location in percent of the control.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class MapLocation
    {
        private object parent;
        private float x;
        private float y;
        public MapLocation(object parent, float x, float y) { this.parent = parent; this.x = x; this.y = y; }
        public float X { get { return x; } set { x = value; Changed(); } }
        public float Y { get { return y; } set { y = value; Changed(); } }
        [Browsable(false)]
        public object Parent { get { return parent; } }
        public object Clone() { return new MapLocation(parent, x, y); }
        private void Changed() { MapControl.InvalidateOwner(parent); }
        public override string ToString() { return x.ToString(CultureInfo.InvariantCulture) + ", " + y.ToString(CultureInfo.InvariantCulture); }
    }

    /// <summary>A size in percent of the control.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class MapSize
    {
        private object parent;
        private float width;
        private float height;
        public MapSize(object parent, float width, float height) { this.parent = parent; this.width = width; this.height = height; }
        public float Width { get { return width; } set { width = value; MapControl.InvalidateOwner(parent); } }
        public float Height { get { return height; } set { height = value; MapControl.InvalidateOwner(parent); } }
        [Browsable(false)]
        public object Parent { get { return parent; } }
        public override string ToString() { return width.ToString(CultureInfo.InvariantCulture) + ", " + height.ToString(CultureInfo.InvariantCulture); }
    }

    /// <summary>The view centre, in percent of the map extent (X from the west edge, Y from the north edge).</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ViewCenter
    {
        private object parent;
        private float x = 50f;
        private float y = 50f;
        public ViewCenter(object parent, float x, float y) { this.parent = parent; this.x = x; this.y = y; }
        public float X { get { return x; } set { x = value; MapControl.InvalidateOwner(parent); } }
        public float Y { get { return y; } set { y = value; MapControl.InvalidateOwner(parent); } }
        public object Clone() { return new ViewCenter(parent, x, y); }
        public PointF ToPoint() { return new PointF(x, y); }
        public override string ToString() { return x.ToString(CultureInfo.InvariantCulture) + ", " + y.ToString(CultureInfo.InvariantCulture); }
    }

    /// <summary>An offset in pixels.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class Offset
    {
        private object parent;
        private float x;
        private float y;
        public Offset(object parent, float x, float y) { this.parent = parent; this.x = x; this.y = y; }
        public float X { get { return x; } set { x = value; } }
        public float Y { get { return y; } set { y = value; } }
        public object Clone() { return new Offset(parent, x, y); }
        public override string ToString() { return x.ToString(CultureInfo.InvariantCulture) + ", " + y.ToString(CultureInfo.InvariantCulture); }
    }

    /// <summary>Margins of a panel in pixels.</summary>
    [TypeConverter(typeof(PanelMarginsConverter))]
    public class PanelMargins
    {
        private int left, top, right, bottom;
        public PanelMargins(int left, int top, int right, int bottom) { this.left = left; this.top = top; this.right = right; this.bottom = bottom; }
        public int Left { get { return left; } set { left = value; } }
        public int Top { get { return top; } set { top = value; } }
        public int Right { get { return right; } set { right = value; } }
        public int Bottom { get { return bottom; } set { bottom = value; } }
        public override bool Equals(object obj)
        {
            PanelMargins m = obj as PanelMargins;
            return m != null && m.left == left && m.top == top && m.right == right && m.bottom == bottom;
        }
        public override int GetHashCode() { return left ^ (top << 8) ^ (right << 16) ^ (bottom << 24); }
    }
}
