// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// The map's elements (fields, shapes, symbols, paths, groups, layers, rules) and their collections.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;

namespace Dundas.Maps.WinControl
{
    /// <summary>Base of the named elements of a map.</summary>
    public abstract class NamedElement
    {
        private string name = string.Empty;
        internal MapControl owner;

        public string Name
        {
            get { return name; }
            set { name = value ?? string.Empty; Changed(); }
        }

        internal void Changed()
        {
            if (owner != null) owner.Invalidate();
        }

        public override string ToString() { return name; }
    }

    /// <summary>A collection of map elements, reachable by index and by name.</summary>
    public class MapElementCollection<T> : Collection<T> where T : class
    {
        internal MapControl owner;

        internal MapElementCollection(MapControl owner) { this.owner = owner; }

        public T this[string name]
        {
            get { return GetByName(name) as T; }
        }

        /// <summary>The element with that name, or null.</summary>
        public T GetByName(string name)
        {
            foreach (T item in this)
            {
                NamedElement ne = item as NamedElement;
                if (ne != null && string.Equals(ne.Name, name, StringComparison.Ordinal)) return item;
            }
            return null;
        }

        protected override void InsertItem(int index, T item)
        {
            base.InsertItem(index, item);
            Attach(item);
        }

        protected override void SetItem(int index, T item)
        {
            base.SetItem(index, item);
            Attach(item);
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            if (owner != null) owner.Invalidate();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            if (owner != null) owner.Invalidate();
        }

        private void Attach(T item)
        {
            NamedElement ne = item as NamedElement;
            if (ne != null) ne.owner = owner;
            if (owner != null) owner.Invalidate();
        }
    }

    public class LayerCollection : MapElementCollection<Layer>
    {
        internal LayerCollection(MapControl owner) : base(owner) { }

        public Layer Add(string name)
        {
            Layer layer = new Layer();
            layer.Name = name;
            Add(layer);
            return layer;
        }
    }

    /// <summary>A data field of shapes, symbols, paths or groups.</summary>
    public class Field : NamedElement
    {
        private Type type = typeof(string);
        private bool uniqueIdentifier;
        public Type Type { get { return type; } set { type = value ?? typeof(string); } }
        public bool UniqueIdentifier { get { return uniqueIdentifier; } set { uniqueIdentifier = value; } }

        /// <summary>Parses a stored text into this field's type (invariant culture).</summary>
        internal object Parse(string text)
        {
            if (text == null) return null;
            try
            {
                if (type == typeof(string)) return text;
                return Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
            }
            catch
            {
                return text;
            }
        }
    }

    public class Layer : NamedElement
    {
    }

    /// <summary>Base of elements that hold field values.</summary>
    public abstract class FieldElement : NamedElement
    {
        internal readonly Dictionary<string, object> fields = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object this[string fieldName]
        {
            get
            {
                object v;
                return fields.TryGetValue(fieldName, out v) ? v : null;
            }
            set { fields[fieldName] = value; }
        }

        /// <summary>Field values as "name=value&amp;name=value", names and values escaped with XmlConvert.EncodeName.</summary>
        internal string FieldText
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                foreach (KeyValuePair<string, object> kv in fields)
                {
                    if (sb.Length > 0) sb.Append('&');
                    string v = kv.Value == null || kv.Value is DBNull ? string.Empty : Convert.ToString(kv.Value, CultureInfo.InvariantCulture);
                    sb.Append(XmlConvert.EncodeName(kv.Key)).Append('=').Append(v.Length == 0 ? string.Empty : XmlConvert.EncodeName(v));
                }
                return sb.ToString();
            }
            set
            {
                fields.Clear();
                if (string.IsNullOrEmpty(value)) return;
                MapElementCollection<Field> defs = FieldDefinitions;
                foreach (string pair in value.Split('&'))
                {
                    int eq = pair.IndexOf('=');
                    if (eq <= 0) continue;
                    string key = XmlConvert.DecodeName(pair.Substring(0, eq));
                    string text = XmlConvert.DecodeName(pair.Substring(eq + 1));
                    Field f = defs == null ? null : defs.GetByName(key);
                    fields[key] = f == null ? (object)text : f.Parse(text);
                }
            }
        }

        internal virtual MapElementCollection<Field> FieldDefinitions { get { return null; } }

        /// <summary>Geometry: parts of points (X = longitude, Y = latitude).</summary>
        internal readonly List<MapPoint[]> parts = new List<MapPoint[]>();
    }

    /// <summary>A polygon area of the map.</summary>
    public class Shape : FieldElement
    {
        private bool visible = true;
        private Color color = Color.Empty;
        private Color borderColor = Color.Empty;

        public bool Visible { get { return visible; } set { visible = value; Changed(); } }
        internal Color Color { get { return color; } set { color = value; } }
        internal Color BorderColor { get { return borderColor; } set { borderColor = value; } }

        public string FieldData
        {
            get { return FieldText; }
            set { FieldText = value; }
        }

        /// <summary>
        /// Geometry as a binary stream (little-endian): int32 part count, then per part an int32
        /// point count followed by that many (double X, double Y) pairs.
        /// </summary>
        public Stream EncodedShapeData
        {
            get
            {
                MemoryStream ms = new MemoryStream();
                BinaryWriter w = new BinaryWriter(ms);
                w.Write(parts.Count);
                foreach (MapPoint[] part in parts)
                {
                    w.Write(part.Length);
                    foreach (MapPoint p in part) { w.Write(p.X); w.Write(p.Y); }
                }
                w.Flush();
                ms.Position = 0;
                return ms;
            }
            set
            {
                parts.Clear();
                if (value == null) return;
                BinaryReader r = new BinaryReader(value);
                int count = r.ReadInt32();
                for (int i = 0; i < count; i++)
                {
                    int n = r.ReadInt32();
                    MapPoint[] part = new MapPoint[n];
                    for (int k = 0; k < n; k++) part[k] = new MapPoint(r.ReadDouble(), r.ReadDouble());
                    parts.Add(part);
                }
                Changed();
            }
        }

        internal override MapElementCollection<Field> FieldDefinitions { get { return owner == null ? null : owner.ShapeFields; } }
    }

    /// <summary>A point marker of the map.</summary>
    public class Symbol : FieldElement
    {
        private string category = string.Empty;
        private bool visible = true;
        private int width = 7;
        private int height = 7;
        internal bool sizeSet;
        private string toolTip = string.Empty;
        private MarkerStyle markerStyle = MarkerStyle.Circle;
        private Color color = Color.Red;
        private Color borderColor = Color.DarkGray;
        private MapCoordinate x = new MapCoordinate(0);
        private MapCoordinate y = new MapCoordinate(0);

        public string Category { get { return category; } set { category = value ?? string.Empty; Changed(); } }
        public bool Visible { get { return visible; } set { visible = value; Changed(); } }
        public int Width { get { return width; } set { width = value; sizeSet = true; Changed(); } }
        public int Height { get { return height; } set { height = value; sizeSet = true; Changed(); } }
        public string ToolTip { get { return toolTip; } set { toolTip = value ?? string.Empty; } }
        public MarkerStyle MarkerStyle { get { return markerStyle; } set { markerStyle = value; Changed(); } }
        public Color Color { get { return color; } set { color = value; Changed(); } }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; Changed(); } }
        public MapCoordinate X { get { return x; } set { x = value ?? new MapCoordinate(0); Changed(); } }
        public MapCoordinate Y { get { return y; } set { y = value ?? new MapCoordinate(0); Changed(); } }

        internal override MapElementCollection<Field> FieldDefinitions { get { return owner == null ? null : owner.SymbolFields; } }
    }

    /// <summary>A line of the map (for example a road).</summary>
    public class Path : FieldElement
    {
        private Color color = Color.Black;
        private int width = 1;
        private string text = string.Empty;
        public Color Color { get { return color; } set { color = value; Changed(); } }
        public int Width { get { return width; } set { width = value; Changed(); } }
        public string Text { get { return text; } set { text = value ?? string.Empty; Changed(); } }

        internal override MapElementCollection<Field> FieldDefinitions { get { return owner == null ? null : owner.PathFields; } }
    }

    /// <summary>A group of shapes sharing a field value.</summary>
    public class Group : FieldElement
    {
        private string layer = string.Empty;
        internal string Layer { get { return layer; } set { layer = value ?? string.Empty; } }
        internal override MapElementCollection<Field> FieldDefinitions { get { return owner == null ? null : owner.GroupFields; } }
    }

    public class CustomColor
    {
        private Color color = Color.Empty;
        private string text = string.Empty;
        public Color Color { get { return color; } set { color = value; } }
        public string Text { get { return text; } set { text = value ?? string.Empty; } }
    }

    public class CustomColorCollection : Collection<CustomColor>
    {
    }

    public class ShapeRule : NamedElement
    {
        private readonly CustomColorCollection customColors = new CustomColorCollection();
        private string text = string.Empty;
        public CustomColorCollection CustomColors { get { return customColors; } }
        public string Text { get { return text; } set { text = value ?? string.Empty; } }
    }

    public class PathRule : NamedElement
    {
        private readonly CustomColorCollection customColors = new CustomColorCollection();
        private int colorCount = 5;
        private ColoringMode coloringMode = ColoringMode.ColorRange;
        private Color fromColor = Color.Green, middleColor = Color.Yellow, toColor = Color.Red;
        public CustomColorCollection CustomColors { get { return customColors; } }
        public int ColorCount { get { return colorCount; } set { colorCount = value; } }
        public ColoringMode ColoringMode { get { return coloringMode; } set { coloringMode = value; } }
        public Color FromColor { get { return fromColor; } set { fromColor = value; } }
        public Color MiddleColor { get { return middleColor; } set { middleColor = value; } }
        public Color ToColor { get { return toColor; } set { toColor = value; } }
    }

    /// <summary>The look a symbol rule gives to its symbols.</summary>
    public class PredefinedSymbol : NamedElement
    {
        private int width = 7, height = 7;
        private Color color = Color.Empty, borderColor = Color.Empty;
        private MarkerStyle markerStyle = MarkerStyle.None;
        public int Width { get { return width; } set { width = value; } }
        public int Height { get { return height; } set { height = value; } }
        public Color Color { get { return color; } set { color = value; } }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; } }
        internal MarkerStyle MarkerStyle { get { return markerStyle; } set { markerStyle = value; } }
    }

    public class PredefinedSymbolCollection : Collection<PredefinedSymbol>
    {
    }

    /// <summary>Applies its first predefined symbol to the symbols whose Category equals the rule's Category.</summary>
    public class SymbolRule : NamedElement
    {
        private readonly PredefinedSymbolCollection predefinedSymbols = new PredefinedSymbolCollection();
        private string category = string.Empty;
        private string symbolField = string.Empty;
        public string Category { get { return category; } set { category = value ?? string.Empty; } }
        public string SymbolField { get { return symbolField; } set { symbolField = value ?? string.Empty; } }
        public PredefinedSymbolCollection PredefinedSymbols { get { return predefinedSymbols; } }
    }

    /// <summary>Result of MapControl.HitTest.</summary>
    public class HitTestResult
    {
        private readonly object obj;
        internal HitTestResult(object obj) { this.obj = obj; }
        public bool Success { get { return obj != null; } }
    }
}
