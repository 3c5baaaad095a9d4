// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// Saves and loads the map's settings and elements as XML (Binary = the same XML, gzip-compressed).
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using System.Text;
using System.Xml;

namespace Dundas.Maps.WinControl
{
    /// <summary>
    /// XML layout: root &lt;Map&gt;; simple properties are attributes (invariant culture; colours as
    /// TypeConverter strings such as "Red" or "255, 0, 0"; types by full name); nested settings
    /// (Viewport, MapLimits, ZoomPanel, Frame, ...) are child elements named after the property;
    /// collections (Shapes, Symbols, Paths, ShapeFields, ...) are child elements holding one element
    /// per item, named after the item's type. Shapes, symbols, paths and groups carry their field
    /// values in the attribute FieldData ("NAME=value&amp;..." with XmlConvert.EncodeName escapes) and
    /// their geometry in &lt;Part&gt; children: "lon,lat lon,lat ...".
    /// </summary>
    public class MapSerializer
    {
        private readonly MapControl map;
        private SerializationFormat format = SerializationFormat.Xml;
        private bool resetWhenLoading = true;
        private bool ignoreUnknownXmlAttributes;
        private string serializableContent = string.Empty;
        private string nonSerializableContent = string.Empty;
        private SerializationContent content = SerializationContent.All;

        internal MapSerializer(MapControl map) { this.map = map; }

        public SerializationFormat Format { get { return format; } set { format = value; } }
        public bool ResetWhenLoading { get { return resetWhenLoading; } set { resetWhenLoading = value; } }
        public bool IgnoreUnknownXmlAttributes { get { return ignoreUnknownXmlAttributes; } set { ignoreUnknownXmlAttributes = value; } }
        /// <summary>Comma/colon separated property names to write ("" = no restriction besides NonSerializableContent; "none" = nothing).</summary>
        public string SerializableContent { get { return serializableContent; } set { serializableContent = value ?? string.Empty; } }
        /// <summary>Comma/colon separated property names that are never written, loaded or reset.</summary>
        public string NonSerializableContent { get { return nonSerializableContent; } set { nonSerializableContent = value ?? string.Empty; } }
        /// <summary>
        /// Content is only stored in this stub: Save, Load and Reset never read it, so what is
        /// written depends on SerializableContent and NonSerializableContent alone, unlike the
        /// library's MapSerializer, where Content chooses which kinds of map content are
        /// serialized.
        /// </summary>
        public SerializationContent Content { get { return content; } set { content = value; } }

        public void Save(string fileName)
        {
            using (FileStream fs = File.Create(ShapeFileReader.Resolve(fileName))) Save(fs);
        }

        public void Save(Stream stream)
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement("Map");
            doc.AppendChild(root);
            WriteObject(root, map, true);
            if (format == SerializationFormat.Binary)
            {
                using (GZipStream gz = new GZipStream(stream, CompressionMode.Compress, true)) doc.Save(gz);
            }
            else
            {
                XmlWriterSettings ws = new XmlWriterSettings();
                ws.Indent = true;
                ws.Encoding = new UTF8Encoding(false);
                using (XmlWriter w = XmlWriter.Create(stream, ws)) doc.Save(w);
            }
        }

        public void Load(string fileName)
        {
            using (FileStream fs = File.OpenRead(ShapeFileReader.Resolve(fileName))) Load(fs);
        }

        public void Load(Stream stream)
        {
            XmlDocument doc = new XmlDocument();
            if (format == SerializationFormat.Binary)
            {
                using (GZipStream gz = new GZipStream(stream, CompressionMode.Decompress, true)) doc.Load(gz);
            }
            else
            {
                doc.Load(stream);
            }
            if (doc.DocumentElement == null || doc.DocumentElement.Name != "Map") throw new XmlException("The root element must be <Map>.");
            map.SuspendLayout();
            try
            {
                if (resetWhenLoading) Reset();
                ReadObject(doc.DocumentElement, map, true);
            }
            finally
            {
                map.ResumeLayout();
                map.Invalidate();
            }
        }

        /// <summary>Puts the settings back to those of a new map and empties the collections (NonSerializableContent is kept).</summary>
        public void Reset()
        {
            using (MapControl fresh = new MapControl())
            {
                XmlDocument doc = new XmlDocument();
                XmlElement root = doc.CreateElement("Map");
                doc.AppendChild(root);
                WriteObject(root, fresh, true);
                foreach (PropertyInfo p in Properties(map.GetType(), true))
                {
                    if (Skipped(p.Name)) continue;
                    IList list = p.GetValue(map, null) as IList;
                    if (list != null && !(list is Array)) list.Clear();
                }
                ReadObject(root, map, true);
            }
        }

        private static string[] Split(string list)
        {
            return list.Split(new char[] { ',', ':', ';' }, StringSplitOptions.RemoveEmptyEntries);
        }

        /// <summary>True for a property that the content settings exclude (an entry matches a property name or starts with it).</summary>
        private bool Skipped(string name)
        {
            foreach (string s in Split(nonSerializableContent))
            {
                string t = s.Trim();
                if (t.StartsWith(name, StringComparison.OrdinalIgnoreCase)) return true;
            }
            string[] only = Split(serializableContent);
            if (only.Length == 0) return false;
            foreach (string s in only) if (s.Trim().StartsWith(name, StringComparison.OrdinalIgnoreCase)) return false;
            return true;
        }

        private static bool IsSimple(Type t)
        {
            return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(Color) || t == typeof(Type) ||
                   t == typeof(MapCoordinate) || t == typeof(decimal) || t == typeof(DateTime);
        }

        /// <summary>The properties written: for the control, its own declared ones plus BackColor and Font; otherwise all public ones.</summary>
        private static PropertyInfo[] Properties(Type t, bool isMap)
        {
            ArrayList list = new ArrayList();
            BindingFlags flags = BindingFlags.Public | BindingFlags.Instance;
            if (isMap) { flags |= BindingFlags.DeclaredOnly; t = typeof(MapControl); }
            foreach (PropertyInfo p in t.GetProperties(flags))
            {
                if (p.GetIndexParameters().Length > 0) continue;
                object[] attrs = p.GetCustomAttributes(typeof(DesignerSerializationVisibilityAttribute), true);
                if (attrs.Length > 0 && ((DesignerSerializationVisibilityAttribute)attrs[0]).Visibility == DesignerSerializationVisibility.Hidden) continue;
                if (p.Name == "Parent" || p.Name == "EncodedShapeData") continue;
                list.Add(p);
            }
            if (isMap)
            {
                list.Insert(0, typeof(System.Windows.Forms.Control).GetProperty("BackColor"));
            }
            return (PropertyInfo[])list.ToArray(typeof(PropertyInfo));
        }

        private static string ToText(object v)
        {
            if (v == null) return string.Empty;
            if (v is Color) return TypeDescriptor.GetConverter(typeof(Color)).ConvertToInvariantString(v);
            if (v is Type) return ((Type)v).FullName;
            if (v is MapCoordinate) return ((double)(MapCoordinate)v).ToString("R", CultureInfo.InvariantCulture);
            if (v is IFormattable) return ((IFormattable)v).ToString(v is double ? "R" : null, CultureInfo.InvariantCulture);
            return v.ToString();
        }

        private static object FromText(string s, Type t)
        {
            if (t == typeof(string)) return s;
            if (t == typeof(Color)) return TypeDescriptor.GetConverter(typeof(Color)).ConvertFromInvariantString(s);
            if (t == typeof(Type)) return Type.GetType(s, true);
            if (t == typeof(MapCoordinate)) return new MapCoordinate(double.Parse(s, CultureInfo.InvariantCulture));
            if (t.IsEnum) return Enum.Parse(t, s, true);
            return Convert.ChangeType(s, t, CultureInfo.InvariantCulture);
        }

        private void WriteObject(XmlElement el, object obj, bool isMap)
        {
            foreach (PropertyInfo p in Properties(obj.GetType(), isMap))
            {
                if (isMap && Skipped(p.Name)) continue;
                object v = p.GetValue(obj, null);
                if (IsSimple(p.PropertyType))
                {
                    if (p.CanWrite && v != null) el.SetAttribute(p.Name, ToText(v));
                }
                else if (v is IList)
                {
                    XmlElement c = el.OwnerDocument.CreateElement(p.Name);
                    foreach (object item in (IList)v)
                    {
                        XmlElement ie = el.OwnerDocument.CreateElement(item.GetType().Name);
                        WriteObject(ie, item, false);
                        c.AppendChild(ie);
                    }
                    el.AppendChild(c);
                }
                else if (v != null && v.GetType().Assembly == typeof(MapSerializer).Assembly)
                {
                    XmlElement c = el.OwnerDocument.CreateElement(p.Name);
                    WriteObject(c, v, false);
                    el.AppendChild(c);
                }
            }
            FieldElement fe = obj as FieldElement;
            if (fe != null)
            {
                if (!(fe is Shape) && fe.fields.Count > 0) el.SetAttribute("FieldData", fe.FieldText);
                foreach (MapPoint[] part in fe.parts)
                {
                    StringBuilder sb = new StringBuilder();
                    foreach (MapPoint pt in part)
                    {
                        if (sb.Length > 0) sb.Append(' ');
                        sb.Append(pt.X.ToString("R", CultureInfo.InvariantCulture)).Append(',').Append(pt.Y.ToString("R", CultureInfo.InvariantCulture));
                    }
                    XmlElement pe = el.OwnerDocument.CreateElement("Part");
                    pe.InnerText = sb.ToString();
                    el.AppendChild(pe);
                }
            }
        }

        private void ReadObject(XmlElement el, object obj, bool isMap)
        {
            Type t = obj.GetType();
            PropertyInfo[] props = Properties(t, isMap);
            FieldElement fe = obj as FieldElement;
            foreach (XmlAttribute a in el.Attributes)
            {
                if (fe != null && a.Name == "FieldData") { fe.FieldText = a.Value; continue; }
                PropertyInfo p = Array.Find(props, x => x.Name == a.Name);
                if (p == null || !p.CanWrite || !IsSimple(p.PropertyType))
                {
                    if (a.Name.StartsWith("xmlns") || ignoreUnknownXmlAttributes) continue;
                    throw new XmlException("Unknown attribute '" + a.Name + "' on <" + el.Name + ">.");
                }
                if (isMap && Skipped(p.Name)) continue;
                p.SetValue(obj, FromText(a.Value, p.PropertyType), null);
            }
            if (fe != null) fe.parts.Clear();
            foreach (XmlNode n in el.ChildNodes)
            {
                XmlElement c = n as XmlElement;
                if (c == null) continue;
                if (fe != null && c.Name == "Part")
                {
                    fe.parts.Add(ParsePart(c.InnerText));
                    continue;
                }
                PropertyInfo p = Array.Find(props, x => x.Name == c.Name);
                if (p == null)
                {
                    if (ignoreUnknownXmlAttributes) continue;
                    throw new XmlException("Unknown element <" + c.Name + "> in <" + el.Name + ">.");
                }
                if (isMap && Skipped(p.Name)) continue;
                object v = p.GetValue(obj, null);
                IList list = v as IList;
                if (list != null)
                {
                    list.Clear();
                    foreach (XmlNode itemNode in c.ChildNodes)
                    {
                        XmlElement ie = itemNode as XmlElement;
                        if (ie == null) continue;
                        Type it = typeof(MapSerializer).Assembly.GetType("Dundas.Maps.WinControl." + ie.Name);
                        if (it == null) throw new XmlException("Unknown item type <" + ie.Name + "> in <" + c.Name + ">.");
                        object item = Activator.CreateInstance(it);
                        list.Add(item);
                        ReadObject(ie, item, false);
                    }
                }
                else
                {
                    if (v == null && p.CanWrite)
                    {
                        v = Activator.CreateInstance(p.PropertyType);
                        p.SetValue(obj, v, null);
                    }
                    if (v != null) ReadObject(c, v, false);
                }
            }
        }

        private static MapPoint[] ParsePart(string text)
        {
            string[] pairs = text.Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            MapPoint[] pts = new MapPoint[pairs.Length];
            for (int i = 0; i < pairs.Length; i++)
            {
                string[] xy = pairs[i].Split(',');
                pts[i] = new MapPoint(double.Parse(xy[0], CultureInfo.InvariantCulture), double.Parse(xy[1], CultureInfo.InvariantCulture));
            }
            return pts;
        }
    }
}
