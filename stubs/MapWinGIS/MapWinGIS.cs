// Stand-in for the MapWinGIS COM library (namespace MapWinGIS): the shapefile, shape, point, extents,
// field, image and colour-scheme classes and the enums WhaleTrack calls. Shapefiles are real
// .shp/.shx/.dbf files read and written through NetTopologySuite.IO.Esri.Shapefile.
// The namespace must not declare Color, Label, TextBox, DataTable, DataColumn, Position, GpsException,
// Recordset, CursorTypeEnum or LockTypeEnum (callers import it beside those names).
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO.Esri;
using NetTopologySuite.IO.Esri.Dbf.Fields;
using NetTopologySuite.IO.Esri.Shapefiles.Writers;
using Nts = NetTopologySuite.IO.Esri;

namespace MapWinGIS
{
    /// <summary>
    /// Keeps a shapefile's geometry and attribute rows in memory, loading them from and saving them
    /// to disk through NetTopologySuite's Esri shapefile reader and writer. Geometries are turned
    /// into point lists split by part start indexes, and turned back on writing. Edits need
    /// CreateNew or a StartEditing call first, and changes reach disk only when StopEditingShapes
    /// runs with ApplyChanges. Failures in shapefile methods set a code that is read back through
    /// LastErrorCode.
    /// </summary>
    public enum tkCursorMode { cmZoomIn = 0, cmZoomOut = 1, cmPan = 2, cmSelection = 3, cmNone = 4 }
    public enum tkHJustification { hjLeft = 0, hjCenter = 1 }
    public enum tkDrawReferenceList { dlSpatiallyReferencedList = 1 }
    public enum tkPointType { ptUserDefined = 5 }
    public enum tkLineStipple { lsDotted = 2 }
    public enum ImageType { BITMAP_FILE = 0, GIF_FILE = 1 }
    public enum FieldType { STRING_FIELD = 0, INTEGER_FIELD = 1, DOUBLE_FIELD = 2 }
    public enum ShpfileType { SHP_NULLSHAPE = 0, SHP_POINT = 1, SHP_POLYLINE = 3, SHP_POLYGON = 5, SHP_MULTIPOINT = 8 }

    /// <summary>Error codes kept in LastErrorCode and their texts for ErrorMsg.</summary>
    static class Errors
    {
        public const int None = 0, FileNotFound = 1, InvalidFile = 2, NotEditing = 3, IndexOutOfBounds = 4,
            BadValue = 5, WriteFailed = 6, NoFileName = 7;
        static readonly string[] Texts = { "No Error", "File not found", "Not a valid shapefile", "Not in editing mode",
            "Index out of bounds", "Value does not fit the field type", "Failed to write the file", "No file name given" };
        public static string Text(int code) => code >= 0 && code < Texts.Length ? Texts[code] : "Unknown error";
    }

    public class Point
    {
        public double x { get; set; }
        public double y { get; set; }
    }

    public class Extents
    {
        public double xMin { get; private set; }
        public double yMin { get; private set; }
        public double xMax { get; private set; }
        public double yMax { get; private set; }

        /// <summary>
        /// The z bounds passed here are ignored, unlike MapWinGIS, whose Extents also keeps zMin
        /// and zMax.
        /// </summary>
        public void SetBounds(double xMin, double yMin, double zMin, double xMax, double yMax, double zMax)
        {
            this.xMin = Math.Min(xMin, xMax); this.xMax = Math.Max(xMin, xMax);
            this.yMin = Math.Min(yMin, yMax); this.yMax = Math.Max(yMin, yMax);
        }

        internal static Extents Of(double x0, double y0, double x1, double y1)
        {
            var e = new Extents(); e.SetBounds(x0, y0, 0, x1, y1, 0); return e;
        }
    }

    public class Field
    {
        public string Name { get; set; } = "";
        public FieldType Type { get; set; } = FieldType.STRING_FIELD;
        public int Precision { get; set; }
        public int Width { get; set; } = 10;
    }

    public class Shape
    {
        internal ShpfileType type = ShpfileType.SHP_NULLSHAPE;
        internal readonly List<int> parts = new List<int>();
        internal readonly List<Point> points = new List<Point>();
        int lastError;

        public int LastErrorCode => lastError;
        public string ErrorMsg(int ErrorCode) => Errors.Text(ErrorCode);

        public bool Create(ShpfileType ShpType)
        {
            type = ShpType; parts.Clear(); points.Clear(); return true;
        }

        public bool InsertPart(int PointIndex, int PartIndex)
        {
            if (PointIndex < 0 || PointIndex > points.Count || PartIndex < 0 || PartIndex > parts.Count)
            { lastError = Errors.IndexOutOfBounds; return false; }
            parts.Insert(PartIndex, PointIndex);
            return true;
        }

        public bool InsertPoint(Point NewPoint, int PointIndex)
        {
            if (NewPoint == null || PointIndex < 0 || PointIndex > points.Count)
            { lastError = Errors.IndexOutOfBounds; return false; }
            if (type == ShpfileType.SHP_POINT && points.Count > 0) { lastError = Errors.IndexOutOfBounds; return false; }
            points.Insert(PointIndex, new Point { x = NewPoint.x, y = NewPoint.y });
            return true;
        }

        public Extents Extents
        {
            get
            {
                if (points.Count == 0) return new Extents();
                return Extents.Of(points.Min(p => p.x), points.Min(p => p.y), points.Max(p => p.x), points.Max(p => p.y));
            }
        }

        /// <summary>The points of each part in order (a shape with no part is one part).</summary>
        internal IEnumerable<List<Point>> Parts()
        {
            var starts = parts.Count == 0 ? new List<int> { 0 } : parts.OrderBy(i => i).ToList();
            for (int i = 0; i < starts.Count; i++)
            {
                int end = i + 1 < starts.Count ? starts[i + 1] : points.Count;
                yield return points.GetRange(starts[i], Math.Max(0, end - starts[i]));
            }
        }
    }

    public class Shapefile
    {
        string fileName;
        ShpfileType type = ShpfileType.SHP_NULLSHAPE;
        readonly List<Shape> shapes = new List<Shape>();
        readonly List<Field> fields = new List<Field>();
        readonly List<List<object>> rows = new List<List<object>>();
        bool editShapes, editTable;
        int lastError;

        public int LastErrorCode => lastError;
        public string ErrorMsg(int ErrorCode) => Errors.Text(ErrorCode);
        public string get_ErrorMsg(int ErrorCode) => Errors.Text(ErrorCode);
        public int NumShapes => shapes.Count;
        public int NumFields => fields.Count;
        internal ShpfileType ShapefileType => type;
        internal IReadOnlyList<Shape> Shapes => shapes;

        bool Fail(int code) { lastError = code; return false; }

        public Shape Shape(int ShapeIndex) =>
            ShapeIndex >= 0 && ShapeIndex < shapes.Count ? shapes[ShapeIndex] : null;

        public Field Field(int FieldIndex) =>
            FieldIndex >= 0 && FieldIndex < fields.Count ? fields[FieldIndex] : null;

        public object CellValue(int FieldIndex, int ShapeIndex)
        {
            if (FieldIndex < 0 || FieldIndex >= fields.Count || ShapeIndex < 0 || ShapeIndex >= rows.Count)
            { lastError = Errors.IndexOutOfBounds; return null; }
            return rows[ShapeIndex][FieldIndex];
        }

        internal Extents Extents
        {
            get
            {
                var pts = shapes.SelectMany(s => s.points).ToList();
                if (pts.Count == 0) return new Extents();
                return Extents.Of(pts.Min(p => p.x), pts.Min(p => p.y), pts.Max(p => p.x), pts.Max(p => p.y));
            }
        }

        /// <summary>Reads the .shp and .dbf of ShapefileName into memory.</summary>
        public bool Open(string ShapefileName, object cBack = null)
        {
            // The cBack argument is never used in this stub, whereas MapWinGIS reports progress
            // through a callback passed in it.
            Clear();
            if (string.IsNullOrEmpty(ShapefileName)) return Fail(Errors.NoFileName);
            if (!File.Exists(ShapefileName)) return Fail(Errors.FileNotFound);
            try
            {
                using (var reader = Nts.Shapefile.OpenRead(ShapefileName))
                {
                    foreach (var f in reader.Fields) fields.Add(FromDbf(f));
                    type = FromNts(reader.ShapeType);
                    while (reader.Read())
                    {
                        shapes.Add(FromGeometry(reader.Geometry, type));
                        rows.Add(reader.Fields.Select(f => Cell(f.Value)).ToList());
                    }
                }
            }
            catch (Exception) { Clear(); return Fail(Errors.InvalidFile); }
            fileName = ShapefileName;
            return true;
        }

        /// <summary>Starts an empty shapefile; nothing is written before StopEditingShapes.</summary>
        public bool CreateNew(string ShapefileName, ShpfileType ShapefileType)
        {
            Clear();
            if (string.IsNullOrEmpty(ShapefileName)) return Fail(Errors.NoFileName);
            fileName = ShapefileName; type = ShapefileType;
            editShapes = editTable = true;
            return true;
        }

        public bool StartEditingShapes(bool StartEditTable = true, object cBack = null)
        {
            editShapes = true; if (StartEditTable) editTable = true; return true;
        }

        public bool StartEditingTable(object cBack = null) { editTable = true; return true; }

        public bool EditInsertField(Field NewField, int FieldIndex, object cBack = null)
        {
            if (!editTable) return Fail(Errors.NotEditing);
            if (NewField == null || FieldIndex < 0) return Fail(Errors.IndexOutOfBounds);
            FieldIndex = Math.Min(FieldIndex, fields.Count);
            fields.Insert(FieldIndex, NewField);
            foreach (var r in rows) r.Insert(FieldIndex, null);
            return true;
        }

        public bool EditInsertShape(Shape Shape, int ShapeIndex)
        {
            if (!editShapes) return Fail(Errors.NotEditing);
            if (Shape == null || ShapeIndex < 0) return Fail(Errors.IndexOutOfBounds);
            ShapeIndex = Math.Min(ShapeIndex, shapes.Count);
            shapes.Insert(ShapeIndex, Shape);
            rows.Insert(ShapeIndex, Enumerable.Repeat<object>(null, fields.Count).ToList());
            return true;
        }

        /// <summary>Stores a value converted to the field's type.</summary>
        public bool EditCellValue(int FieldIndex, int ShapeIndex, object newVal)
        {
            if (!editTable) return Fail(Errors.NotEditing);
            if (FieldIndex < 0 || FieldIndex >= fields.Count || ShapeIndex < 0 || ShapeIndex >= rows.Count)
                return Fail(Errors.IndexOutOfBounds);
            try
            {
                object v = newVal == null || newVal is DBNull ? null : newVal;
                if (v != null)
                    switch (fields[FieldIndex].Type)
                    {
                        case FieldType.INTEGER_FIELD: v = Convert.ToInt32(v, CultureInfo.InvariantCulture); break;
                        case FieldType.DOUBLE_FIELD: v = Convert.ToDouble(v, CultureInfo.InvariantCulture); break;
                        default: v = Convert.ToString(v, CultureInfo.InvariantCulture); break;
                    }
                rows[ShapeIndex][FieldIndex] = v;
                return true;
            }
            catch (Exception) { return Fail(Errors.BadValue); }
        }

        /// <summary>Writes the .shp, .shx and .dbf when ApplyChanges is True.</summary>
        public bool StopEditingShapes(bool ApplyChanges = true, bool StopEditTable = true, object cBack = null)
        {
            if (!editShapes) return Fail(Errors.NotEditing);
            if (ApplyChanges && !Write()) return false;
            editShapes = false;
            if (StopEditTable) editTable = false;
            return true;
        }

        public bool Close()
        {
            Clear(); return true;
        }

        void Clear()
        {
            shapes.Clear(); fields.Clear(); rows.Clear();
            editShapes = editTable = false; type = ShpfileType.SHP_NULLSHAPE; fileName = null;
        }

        bool Write()
        {
            try
            {
                var dbf = fields.Select(ToDbf).ToArray();
                var options = new ShapefileWriterOptions(ToNts(type), dbf);
                using (var w = Nts.Shapefile.OpenWrite(fileName, options))
                {
                    for (int i = 0; i < shapes.Count; i++)
                    {
                        w.Geometry = ToGeometry(shapes[i], type);
                        for (int f = 0; f < dbf.Length; f++) dbf[f].Value = rows[i][f];
                        w.Write();
                    }
                }
                return true;
            }
            catch (Exception) { return Fail(Errors.WriteFailed); }
        }

        static object Cell(object v) => v is string s ? s.Trim() : v;

        static Field FromDbf(DbfField f)
        {
            var t = f is DbfCharacterField || f is DbfDateField || f is DbfLogicalField ? FieldType.STRING_FIELD
                : f is DbfNumericInt32Field || f is DbfNumericInt64Field ? FieldType.INTEGER_FIELD
                : FieldType.DOUBLE_FIELD;
            return new Field { Name = f.Name, Type = t, Width = f.Length, Precision = f.NumericScale };
        }

        static DbfField ToDbf(Field f)
        {
            int width = Math.Max(1, f.Width);
            switch (f.Type)
            {
                case FieldType.INTEGER_FIELD: return new DbfNumericInt32Field(f.Name, Math.Min(width, 10));
                case FieldType.DOUBLE_FIELD:
                    // A dBASE number keeps its decimals inside its width, so the width grows to hold
                    // Width integer digits plus Precision decimals (dBASE allows up to 32 digits).
                    int decimals = Math.Min(Math.Max(0, f.Precision), 15);
                    return new DbfNumericDoubleField(f.Name, Math.Min(width + decimals + 1, 32), decimals);
                default: return new DbfCharacterField(f.Name, Math.Min(width, 254));
            }
        }

        static ShpfileType FromNts(ShapeType t)
        {
            switch (t)
            {
                case ShapeType.Point: case ShapeType.PointM: case ShapeType.PointZM: return ShpfileType.SHP_POINT;
                case ShapeType.PolyLine: case ShapeType.PolyLineM: case ShapeType.PolyLineZM: return ShpfileType.SHP_POLYLINE;
                case ShapeType.Polygon: case ShapeType.PolygonM: case ShapeType.PolygonZM: return ShpfileType.SHP_POLYGON;
                case ShapeType.MultiPoint: case ShapeType.MultiPointM: case ShapeType.MultiPointZM: return ShpfileType.SHP_MULTIPOINT;
                default: return ShpfileType.SHP_NULLSHAPE;
            }
        }

        static ShapeType ToNts(ShpfileType t)
        {
            switch (t)
            {
                case ShpfileType.SHP_POINT: return ShapeType.Point;
                case ShpfileType.SHP_POLYLINE: return ShapeType.PolyLine;
                case ShpfileType.SHP_POLYGON: return ShapeType.Polygon;
                case ShpfileType.SHP_MULTIPOINT: return ShapeType.MultiPoint;
                default: return ShapeType.NullShape;
            }
        }

        static Shape FromGeometry(Geometry g, ShpfileType t)
        {
            var s = new Shape();
            s.Create(t);
            if (g == null) return s;
            // Each line or ring of the geometry becomes one part.
            var lines = new List<Coordinate[]>();
            if (g is Polygon || g is MultiPolygon)
                for (int i = 0; i < g.NumGeometries; i++)
                {
                    var p = (Polygon)g.GetGeometryN(i);
                    lines.Add(p.ExteriorRing.Coordinates);
                    foreach (var hole in p.InteriorRings) lines.Add(hole.Coordinates);
                }
            else if (g is LineString || g is MultiLineString)
                for (int i = 0; i < g.NumGeometries; i++) lines.Add(g.GetGeometryN(i).Coordinates);
            else
                lines.Add(g.Coordinates);
            foreach (var line in lines)
            {
                if (t != ShpfileType.SHP_POINT && t != ShpfileType.SHP_MULTIPOINT) s.parts.Add(s.points.Count);
                foreach (var c in line) s.points.Add(new Point { x = c.X, y = c.Y });
            }
            return s;
        }

        static Geometry ToGeometry(Shape s, ShpfileType t)
        {
            var f = NetTopologySuite.Geometries.GeometryFactory.Default;
            Coordinate C(Point p) => new Coordinate(p.x, p.y);
            switch (t)
            {
                case ShpfileType.SHP_POINT:
                    return s.points.Count == 0 ? null : f.CreatePoint(C(s.points[0]));
                case ShpfileType.SHP_MULTIPOINT:
                    return f.CreateMultiPointFromCoords(s.points.Select(C).ToArray());
                case ShpfileType.SHP_POLYLINE:
                    {
                        var lines = s.Parts().Where(p => p.Count > 0)
                            .Select(p => f.CreateLineString((p.Count == 1 ? new[] { p[0], p[0] } : p.ToArray()).Select(C).ToArray()))
                            .ToArray();
                        return lines.Length == 0 ? null : f.CreateMultiLineString(lines);
                    }
                case ShpfileType.SHP_POLYGON:
                    {
                        var rings = s.Parts().Where(p => p.Count > 0).Select(p =>
                        {
                            var c = p.Select(C).ToList();
                            if (!c[0].Equals2D(c[c.Count - 1])) c.Add(c[0]);
                            while (c.Count < 4) c.Add(c[0]);
                            return f.CreatePolygon(c.ToArray());
                        }).ToArray();
                        return rings.Length == 0 ? null : f.CreateMultiPolygon(rings);
                    }
                default: return null;
            }
        }
    }

    /// <summary>A picture: a map snapshot or a file opened as a point symbol.</summary>
    public class Image
    {
        internal System.Drawing.Bitmap Picture;

        public bool Open(string ImageFileName, object fileType = null, bool InRam = true, object cBack = null)
        {
            try
            {
                using (var img = System.Drawing.Image.FromFile(ImageFileName)) Picture = new System.Drawing.Bitmap(img);
                return true;
            }
            catch (Exception) { return false; }
        }

        /// <summary>Writes the picture as a GIF or BMP file (no world file is written).</summary>
        public bool Save(string ImageFileName, bool WriteWorldFile, ImageType FileType, object cBack)
        {
            if (Picture == null || string.IsNullOrEmpty(ImageFileName)) return false;
            try
            {
                Picture.Save(ImageFileName, FileType == ImageType.GIF_FILE ? ImageFormat.Gif : ImageFormat.Bmp);
                return true;
            }
            catch (Exception) { return false; }
        }
    }

    public class ShapefileColorBreak
    {
        public string Caption { get; set; }
        public uint StartColor { get; set; }
        public uint EndColor { get; set; }
        public double StartValue { get; set; }
        public double EndValue { get; set; }
    }

    public class ShapefileColorScheme
    {
        internal readonly List<ShapefileColorBreak> Breaks = new List<ShapefileColorBreak>();
        public int LayerHandle { get; set; }
        public int FieldIndex { get; set; }
        public int Add(ShapefileColorBreak Break) { Breaks.Add(Break); return Breaks.Count - 1; }
    }
}
