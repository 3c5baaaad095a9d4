// Stand-in for the map control's core, written from the calls in this folder and in 007; not the vendor's code.
// A small reader of ESRI shapefiles (.shp geometry + .dbf attributes): null, point, polyline, polygon
// and multipoint records (the Z and M variants are read for X/Y only).
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;

namespace Dundas.Maps.WinControl
{
    internal class ShapeFileReader
    {
        private string fileName = string.Empty;
        private ShapeType shapeType = ShapeType.Null;
        private DataTable table = new DataTable();
        /// <summary>Geometry per record: parts of points (X = longitude, Y = latitude).</summary>
        internal readonly List<List<MapPoint[]>> Records = new List<List<MapPoint[]>>();

        public string FileName { get { return fileName; } set { fileName = value ?? string.Empty; } }
        public ShapeType ShapeType { get { return shapeType; } }
        public DataTable Table { get { return table; } }

        /// <summary>Finds a file, accepting Windows separators and a different case of the extension.</summary>
        internal static string Resolve(string path)
        {
            if (path == null) return null;
            if (File.Exists(path)) return path;
            string p = path.Replace('\\', System.IO.Path.DirectorySeparatorChar);
            if (File.Exists(p)) return p;
            string dir = System.IO.Path.GetDirectoryName(p);
            string name = System.IO.Path.GetFileName(p);
            if (!string.IsNullOrEmpty(dir) && Directory.Exists(dir))
            {
                foreach (string f in Directory.GetFiles(dir))
                {
                    if (string.Equals(System.IO.Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase)) return f;
                }
            }
            return p;
        }

        public void Load()
        {
            string shp = Resolve(fileName);
            Records.Clear();
            using (FileStream fs = File.OpenRead(shp))
            {
                ReadShp(fs);
            }
            string dbf = Resolve(System.IO.Path.ChangeExtension(shp, ".dbf"));
            table = File.Exists(dbf) ? ReadDbf(dbf) : new DataTable();
            table.TableName = System.IO.Path.GetFileNameWithoutExtension(shp);
        }

        private static int ReadBigEndianInt(BinaryReader r)
        {
            byte[] b = r.ReadBytes(4);
            if (b.Length < 4) throw new EndOfStreamException();
            return (b[0] << 24) | (b[1] << 16) | (b[2] << 8) | b[3];
        }

        private void ReadShp(Stream s)
        {
            BinaryReader r = new BinaryReader(s);
            int code = ReadBigEndianInt(r);
            if (code != 9994) throw new InvalidDataException("Not a shapefile: " + fileName);
            r.ReadBytes(20);
            long fileLength = (long)ReadBigEndianInt(r) * 2;
            r.ReadInt32(); // version
            shapeType = BaseType(r.ReadInt32());
            r.ReadBytes(64); // bounding box, Z and M ranges
            while (s.Position + 8 <= Math.Min(fileLength, s.Length))
            {
                ReadBigEndianInt(r); // record number
                long contentLength = (long)ReadBigEndianInt(r) * 2;
                long start = s.Position;
                List<MapPoint[]> geometry = new List<MapPoint[]>();
                if (contentLength >= 4)
                {
                    ShapeType type = BaseType(r.ReadInt32());
                    switch (type)
                    {
                        case ShapeType.Point:
                            geometry.Add(new MapPoint[] { new MapPoint(r.ReadDouble(), r.ReadDouble()) });
                            break;
                        case ShapeType.MultiPoint:
                            {
                                r.ReadBytes(32);
                                int n = r.ReadInt32();
                                MapPoint[] pts = new MapPoint[n];
                                for (int i = 0; i < n; i++) pts[i] = new MapPoint(r.ReadDouble(), r.ReadDouble());
                                geometry.Add(pts);
                                break;
                            }
                        case ShapeType.PolyLine:
                        case ShapeType.Polygon:
                            {
                                r.ReadBytes(32);
                                int numParts = r.ReadInt32();
                                int numPoints = r.ReadInt32();
                                int[] starts = new int[numParts];
                                for (int i = 0; i < numParts; i++) starts[i] = r.ReadInt32();
                                MapPoint[] pts = new MapPoint[numPoints];
                                for (int i = 0; i < numPoints; i++) pts[i] = new MapPoint(r.ReadDouble(), r.ReadDouble());
                                for (int i = 0; i < numParts; i++)
                                {
                                    int end = i + 1 < numParts ? starts[i + 1] : numPoints;
                                    int len = Math.Max(0, end - starts[i]);
                                    MapPoint[] part = new MapPoint[len];
                                    Array.Copy(pts, starts[i], part, 0, len);
                                    geometry.Add(part);
                                }
                                break;
                            }
                    }
                }
                Records.Add(geometry);
                s.Position = start + contentLength;
            }
        }

        /// <summary>Maps the Z (1x) and M (2x) variants to their plain type.</summary>
        private static ShapeType BaseType(int t)
        {
            switch (t % 10)
            {
                case 1: return ShapeType.Point;
                case 3: return ShapeType.PolyLine;
                case 5: return ShapeType.Polygon;
                case 8: return ShapeType.MultiPoint;
                default: return ShapeType.Null;
            }
        }

        /// <summary>Reads a dBASE III table: C as string, N/F as double (int when no decimals and short), D as date, L as bool.</summary>
        internal static DataTable ReadDbf(string path)
        {
            DataTable dt = new DataTable();
            Encoding enc = Encoding.GetEncoding(28591);
            using (FileStream fs = File.OpenRead(path))
            {
                BinaryReader r = new BinaryReader(fs);
                byte[] head = r.ReadBytes(32);
                int count = BitConverter.ToInt32(head, 4);
                int headerLength = BitConverter.ToInt16(head, 8);
                int recordLength = BitConverter.ToInt16(head, 10);
                List<char> types = new List<char>();
                List<int> lengths = new List<int>();
                List<int> decimals = new List<int>();
                while (fs.Position < headerLength - 1)
                {
                    byte[] d = r.ReadBytes(32);
                    if (d.Length < 32 || d[0] == 0x0D) break;
                    int z = Array.IndexOf(d, (byte)0, 0, 11);
                    string name = enc.GetString(d, 0, z < 0 ? 11 : z).Trim();
                    char type = (char)d[11];
                    int len = d[16];
                    int dec = d[17];
                    Type ct = typeof(string);
                    if (type == 'N' || type == 'F') ct = (dec == 0 && len < 10) ? typeof(int) : typeof(double);
                    else if (type == 'D') ct = typeof(DateTime);
                    else if (type == 'L') ct = typeof(bool);
                    string unique = name;
                    for (int k = 1; dt.Columns.Contains(unique); k++) unique = name + k;
                    dt.Columns.Add(unique, ct);
                    types.Add(type);
                    lengths.Add(len);
                    decimals.Add(dec);
                }
                fs.Position = headerLength;
                for (int i = 0; i < count; i++)
                {
                    byte[] rec = r.ReadBytes(recordLength);
                    if (rec.Length < recordLength) break;
                    DataRow row = dt.NewRow();
                    int pos = 1;
                    for (int c = 0; c < types.Count; c++)
                    {
                        string text = enc.GetString(rec, pos, lengths[c]).Trim();
                        pos += lengths[c];
                        row[c] = ParseValue(text, dt.Columns[c].DataType);
                    }
                    dt.Rows.Add(row);
                }
            }
            dt.AcceptChanges();
            return dt;
        }

        private static object ParseValue(string text, Type type)
        {
            if (type == typeof(string)) return text;
            if (text.Length == 0) return DBNull.Value;
            try
            {
                if (type == typeof(int)) return int.Parse(text, NumberStyles.Any, CultureInfo.InvariantCulture);
                if (type == typeof(double)) return double.Parse(text, NumberStyles.Any, CultureInfo.InvariantCulture);
                if (type == typeof(DateTime)) return DateTime.ParseExact(text, "yyyyMMdd", CultureInfo.InvariantCulture);
                if (type == typeof(bool)) return "YyTt".IndexOf(text[0]) >= 0;
            }
            catch (FormatException)
            {
            }
            return DBNull.Value;
        }

        /// <summary>True when both tables have the same column names and types in the same order.</summary>
        public static bool IsDataSchemaIdentical(DataTable a, DataTable b)
        {
            if (a == null || b == null) return a == b;
            if (a.Columns.Count != b.Columns.Count) return false;
            for (int i = 0; i < a.Columns.Count; i++)
            {
                if (a.Columns[i].ColumnName != b.Columns[i].ColumnName || a.Columns[i].DataType != b.Columns[i].DataType) return false;
            }
            return true;
        }
    }
}
