// Part of the host stand-in's Desktop: filters, loci, scans, snapping and the geometry commands
// (buffers, booleans, fill, GML 2 export and import), done with NetTopologySuite.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using NetTopologySuite.Geometries;
using NetTopologySuite.Geometries.Utilities;
using NetTopologySuite.LinearReferencing;
using NetTopologySuite.Operation.Distance;
using NetTopologySuite.Operation.Union;

namespace Talbenor.SIS.GisLink.Library
{
    public partial class Desktop
    {
        // ---- filters --------------------------------------------------------------------------

        /// <summary>"-Item +Link +Node": classes left out (-) and let in (+), read in order.</summary>
        public void CreateClassTreeFilter(string name, string spec)
        {
            var rules = spec.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(r => new KeyValuePair<bool, string>(r[0] == '+', r.TrimStart('+', '-'))).ToList();
            _map.Filters[name] = item =>
            {
                bool pass = true;
                foreach (var r in rules)
                    if (r.Value.Equals("Item", StringComparison.OrdinalIgnoreCase) || r.Value.Equals(item.Class, StringComparison.OrdinalIgnoreCase))
                        pass = r.Key;
                return pass;
            };
        }

        public void CreatePropertyFilter(string name, string expression)
        {
            _map.Filters[name] = item => Expression.Test(expression, n => ItemProperty(item, n));
        }

        internal Func<MapItem, bool> Filter(string name)
        {
            if (string.IsNullOrEmpty(name)) return i => true;
            Func<MapItem, bool> f;
            if (!_map.Filters.TryGetValue(name, out f)) throw new GisLinkException("No filter " + name);
            return f;
        }

        // ---- loci -----------------------------------------------------------------------------

        internal Locus LocusNamed(string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            Locus l;
            if (!_map.Nol.Loci.TryGetValue(name, out l)) throw new GisLinkException("No locus " + name);
            return l;
        }

        private void PutLocus(string name, Locus locus)
        {
            _map.Nol.Loci[name] = locus;
            _map.Nol.Put("ALocus", name, locus.Geometry);
        }

        public void CreateRectLocus(string name, double x1, double y1, double x2, double y2)
        {
            var env = new Envelope(x1, x2, y1, y2);
            PutLocus(name, new Locus { Geometry = Map.Factory.ToGeometry(env) });
        }

        public void CreateCircleLocus(string name, double x, double y, double radius)
        {
            var c = new Coordinate(x, y);
            PutLocus(name, new Locus { Centre = c, Radius = radius, Geometry = Map.Factory.CreatePoint(c).Buffer(radius, 16) });
        }

        public void CreateLocusFromItem(string name, int testMode, int flags)
        {
            PutLocus(name, new Locus { Geometry = Current.Geometry.Copy(), TestMode = testMode });
        }

        public void ChangeLocusTestMode(string name, int testMode, int flags) { LocusNamed(name).TestMode = testMode; }

        public void CreateItemFromLocus(string name)
        {
            var g = LocusNamed(name).Geometry.Copy();
            NewItem(Map.ClassOf(g), g);
        }

        // ---- scans ----------------------------------------------------------------------------

        private int ScanInto(string list, IEnumerable<MapItem> items, string filter, string locus)
        {
            var f = Filter(filter);
            var l = LocusNamed(locus);
            var found = items.Where(i => !i.Deleted && f(i) && (l == null || l.Test(i.Geometry))).ToList();
            _map.Lists[list] = found;
            return found.Count;
        }

        public int Scan(string list, string mode, string filter, string locus)
        {
            return ScanInto(list, _map.VisibleItems(), filter, locus);
        }

        public int ScanOverlay(string list, int overlay, string filter, string locus)
        {
            return ScanInto(list, OverlayAt(overlay).Dataset.Items.ToList(), filter, locus);
        }

        public int ScanList(string list, string source, string filter, string locus)
        {
            return ScanInto(list, ExistingList(source).ToList(), filter, locus);
        }

        public int ScanDataset(string list, int dataset, string filter, string locus)
        {
            return ScanInto(list, DatasetAt(dataset).Items.ToList(), filter, locus);
        }

        // ---- snapping -------------------------------------------------------------------------

        private static bool IsLinear(MapItem i) { return i.Geometry is LineString || i.Geometry is MultiLineString; }

        /// <summary>
        /// The nearest position within radius of the kinds the codes name: L on a line, P a point
        /// item, V a vertex, M a segment's mid point. Makes that item current; throws when none.
        /// </summary>
        public string Snap2D(double x, double y, double radius, int flags, string codes, string filter, string locus)
        {
            var f = Filter(filter);
            var l = LocusNamed(locus);
            var p = Map.Factory.CreatePoint(new Coordinate(x, y));
            double best = double.MaxValue;
            Coordinate bestC = null;
            MapItem bestItem = null;
            Action<MapItem, Coordinate> offer = (i, c) =>
            {
                double d = c.Distance(p.Coordinate);
                if (d <= radius && d < best) { best = d; bestC = c; bestItem = i; }
            };
            codes = codes.ToUpperInvariant();
            foreach (var item in _map.VisibleItems().Where(i => i.Geometry != null && f(i) && (l == null || l.Test(i.Geometry))))
            {
                if (!item.Geometry.IsWithinDistance(p, radius)) continue;
                if (codes.Contains('L') && IsLinear(item)) offer(item, DistanceOp.NearestPoints(item.Geometry, p)[0]);
                if (codes.Contains('P') && item.Geometry is Point) offer(item, item.Geometry.Coordinate);
                if (codes.Contains('V')) foreach (var c in item.Geometry.Coordinates) offer(item, c);
                if (codes.Contains('M'))
                {
                    var cs = item.Geometry.Coordinates;
                    for (int k = 1; k < cs.Length; k++) offer(item, new Coordinate((cs[k - 1].X + cs[k].X) / 2, (cs[k - 1].Y + cs[k].Y) / 2));
                }
            }
            if (bestItem == null) throw new GisLinkException("Nothing to snap to");
            _map.Current = bestItem;
            return Pos(bestC.X, bestC.Y, 0);
        }

        public string GetClosestPt(double x, double y, double radius)
        {
            var p = Map.Factory.CreatePoint(new Coordinate(x, y));
            var c = DistanceOp.NearestPoints(Current.Geometry, p)[0];
            if (c.Distance(p.Coordinate) > radius) throw new GisLinkException("No point within " + radius);
            return Pos(c.X, c.Y, 0);
        }

        public string GetClosestVertex(double x, double y, double radius)
        {
            var p = new Coordinate(x, y);
            var c = Current.Geometry.Coordinates.OrderBy(v => v.Distance(p)).FirstOrDefault();
            if (c == null || c.Distance(p) > radius) throw new GisLinkException("No vertex within " + radius);
            return Pos(c.X, c.Y, 0);
        }

        /// <summary>The length along the current item up to the point on it nearest (x, y).</summary>
        public double GetGeomLengthUpto(int geom, int flags, double x, double y, double z)
        {
            var g = Current.Geometry;
            var lil = new LengthIndexedLine(g);
            return lil.Project(new Coordinate(x, y));
        }

        // ---- geometry commands ----------------------------------------------------------------

        private static int Segments(double distance, double resolution)
        {
            if (resolution <= 0 || distance <= 0) return 8;
            return Math.Max(2, Math.Min(64, (int)Math.Ceiling(Math.PI / 2 * distance / resolution)));
        }

        /// <summary>One area item: the union of the list's items buffered by distance.</summary>
        public void CreateBufferFromItems(string list, double distance, double resolution)
        {
            var items = ExistingList(list);
            if (items.Count == 0) throw new GisLinkException("List " + list + " is empty");
            var g = UnaryUnionOp.Union(items.Select(i => i.Geometry.Buffer(distance, Segments(distance, resolution))).ToList());
            if (g == null || g.IsEmpty) throw new GisLinkException("The buffer is empty");
            var item = NewItem("Polygon", g);
            foreach (var p in items[0].Properties) if (!p.Key.StartsWith("_")) item.Properties[p.Key] = p.Value;
        }

        /// <summary>
        /// A new item from the list's areas: 1 their intersection, 2 their union, 4 the difference
        /// between the last and the others. It carries the attributes of the first item (the last
        /// for 4).
        /// </summary>
        public void CreateBoolean(string list, int operation)
        {
            var items = ExistingList(list).ToList();
            if (items.Count < 1) throw new GisLinkException("List " + list + " is empty");
            Geometry g;
            MapItem source = items[0];
            switch (operation)
            {
                case 1:
                    g = items.Skip(1).Aggregate(items[0].Geometry, (a, i) => a.Intersection(i.Geometry));
                    // The intersection of areas is an area: where they only touch (lines, points) is left out.
                    g = Map.Factory.BuildGeometry(PolygonExtracter.GetPolygons(g));
                    break;
                case 2: g = UnaryUnionOp.Union(items.Select(i => i.Geometry).ToList()); break;
                case 4:
                    source = items[items.Count - 1];
                    g = items.Take(items.Count - 1).Aggregate(source.Geometry, (a, i) => a.Difference(i.Geometry));
                    break;
                default: throw new GisLinkException("Unknown boolean operation " + operation);
            }
            if (g == null || g.IsEmpty) throw new GisLinkException("The result is empty");
            var item = NewItem(Map.ClassOf(g), g);
            foreach (var p in source.Properties) if (!p.Key.StartsWith("_")) item.Properties[p.Key] = p.Value;
        }

        /// <summary>AComFillGeometry fills the holes of the current item's areas.</summary>
        public void DoCommand(string command)
        {
            if (command != "AComFillGeometry") throw new GisLinkException("Unknown command " + command);
            var item = Current;
            item.Geometry = Fill(item.Geometry);
        }

        private static Geometry Fill(Geometry g)
        {
            var p = g as Polygon;
            if (p != null) return Map.Factory.CreatePolygon((LinearRing)p.ExteriorRing.Copy());
            var mp = g as MultiPolygon;
            if (mp != null) return UnaryUnionOp.Union(Enumerable.Range(0, mp.NumGeometries).Select(i => Fill(mp.GetGeometryN(i))).ToList());
            return g;
        }

        private const string GmlNs = "http://www.opengis.net/gml";
        private const string OwnNs = "http://www.talbenor.com/ns";

        /// <summary>
        /// AGMLExporter: writes overlay "index=N" as a GML 2 feature collection, each item's
        /// attributes as elements of its feature (names encoded as XML names).
        /// </summary>
        public void Export(string exporter, string file, string options)
        {
            if (exporter != "AGMLExporter") throw new GisLinkException("Unknown exporter " + exporter);
            int index = int.Parse(options.Substring(options.IndexOf('=') + 1));
            var writer = new NetTopologySuite.IO.GML2.GMLWriter();
            var doc = new XmlDocument();
            var root = doc.AppendChild(doc.CreateElement("ns", "FeatureCollection", OwnNs));
            foreach (var item in OverlayAt(index).Dataset.Items.Where(i => !i.Deleted && i.Geometry != null))
            {
                var member = root.AppendChild(doc.CreateElement("gml", "featureMember", GmlNs));
                var feature = member.AppendChild(doc.CreateElement("ns", "Feature", OwnNs));
                var geom = feature.AppendChild(doc.CreateElement("ns", "geometryProperty", OwnNs));
                var gml = new XmlDocument();
                gml.Load(writer.Write(item.Geometry));
                geom.AppendChild(doc.ImportNode(gml.DocumentElement, true));
                foreach (var p in item.Properties.Where(p => !p.Key.StartsWith("_") && p.Value != null))
                    feature.AppendChild(doc.CreateElement("ns", XmlConvert.EncodeLocalName(p.Key), OwnNs)).InnerText =
                        p.Value is double ? ((double)p.Value).ToString("R", Inv) : Convert.ToString(p.Value, Inv);
            }
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(file)));
            doc.Save(file);
        }

        /// <summary>Reads a GML 2 file written as Export writes it, attributes too, into a new overlay at index.</summary>
        public void ImportDataset(string file, int index)
        {
            int q = file.IndexOf('?');
            if (q >= 0) file = file.Substring(0, q);
            var doc = new XmlDocument();
            doc.Load(file);
            var ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("gml", GmlNs);
            var reader = new NetTopologySuite.IO.GML2.GMLReader(Map.Factory);
            var ds = _map.NewDataset("AInternalDts");
            foreach (XmlNode member in doc.SelectNodes("//gml:featureMember", ns))
            {
                var geomNode = member.SelectSingleNode(".//*[namespace-uri()='" + GmlNs + "' and (local-name()='Polygon' or local-name()='MultiPolygon' or local-name()='LineString' or local-name()='MultiLineString' or local-name()='Point')]");
                if (geomNode == null) continue;
                var g = reader.Read(geomNode.OuterXml);
                var item = ds.Add(Map.ClassOf(g), g);
                foreach (XmlNode p in geomNode.ParentNode.ParentNode.ChildNodes)
                    if (p is XmlElement && p != geomNode.ParentNode) item.Properties[XmlConvert.DecodeName(p.LocalName)] = Map.Typed(XmlConvert.DecodeName(p.LocalName), p.InnerText);
            }
            _map.InsertOverlay(index, Path.GetFileNameWithoutExtension(file), ds);
        }
    }
}
