// Part of the host stand-in's Desktop: routing over the map's Link items. The network is the
// automatic links (_bAuto& not 0, or not given) that pass the named filter, joined where their
// end points meet; a link's cost is the cost expression on its properties; positions snap onto
// the nearest link and part links cost their share; links in the no-go locus are left out;
// Dijkstra finds the cheapest paths. An {"OSRM":{"File":...}} expression routes over the links
// of that file instead.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Web.Script.Serialization;
using NetTopologySuite.Geometries;
using NetTopologySuite.LinearReferencing;

namespace Talbenor.SIS.GisLink.Library
{
    internal class Network
    {
        public class Edge
        {
            public MapItem Item;
            public LineString Line;
            public int A, B;
            public double Cost, Length;
        }

        /// <summary>A position on an edge, t the share of its length from A.</summary>
        public class Place
        {
            public Edge Edge;
            public double T;
            public Coordinate At;
        }

        public class Path
        {
            public double Cost;
            public Coordinate[] Coordinates;
            /// <summary>The edges passed, each with the length of it that the path uses.</summary>
            public List<KeyValuePair<Edge, double>> Pieces = new List<KeyValuePair<Edge, double>>();
            public double Length { get { return Pieces.Sum(p => p.Value); } }
        }

        public readonly List<Edge> Edges = new List<Edge>();
        private readonly List<List<Edge>> _adjacent = new List<List<Edge>>();
        private readonly Dictionary<string, int> _nodes = new Dictionary<string, int>();

        public Network(IEnumerable<MapItem> links, Func<MapItem, double?> cost)
        {
            foreach (var item in links)
            {
                var lines = new List<LineString>();
                if (item.Geometry is LineString) lines.Add((LineString)item.Geometry);
                else if (item.Geometry is MultiLineString)
                    for (int i = 0; i < item.Geometry.NumGeometries; i++) lines.Add((LineString)item.Geometry.GetGeometryN(i));
                if (lines.Count == 0) continue;
                var c = cost(item);
                if (c == null || double.IsNaN(c.Value) || c.Value < 0) continue;
                double total = lines.Sum(l => l.Length);
                foreach (var line in lines)
                {
                    if (line.Length <= 0) continue;
                    var e = new Edge { Item = item, Line = line, Length = line.Length, Cost = c.Value * line.Length / total };
                    e.A = Node(line.StartPoint.Coordinate);
                    e.B = Node(line.EndPoint.Coordinate);
                    Edges.Add(e);
                    _adjacent[e.A].Add(e);
                    _adjacent[e.B].Add(e);
                }
            }
        }

        private int Node(Coordinate c)
        {
            string key = Math.Round(c.X, 3).ToString(CultureInfo.InvariantCulture) + "," + Math.Round(c.Y, 3).ToString(CultureInfo.InvariantCulture);
            int n;
            if (!_nodes.TryGetValue(key, out n))
            {
                n = _adjacent.Count;
                _nodes[key] = n;
                _adjacent.Add(new List<Edge>());
            }
            return n;
        }

        /// <summary>The place on the nearest edge within radius of (x, y), or null.</summary>
        public Place Snap(double x, double y, double radius)
        {
            var p = new Coordinate(x, y);
            var pt = Map.Factory.CreatePoint(p);
            Edge best = null;
            double bestD = double.MaxValue;
            foreach (var e in Edges)
            {
                double d = e.Line.Distance(pt);
                if (d < bestD) { bestD = d; best = e; }
            }
            if (best == null || bestD > radius) return null;
            var line = new LengthIndexedLine(best.Line);
            double along = line.Project(p);
            return new Place { Edge = best, T = along / best.Length, At = line.ExtractPoint(along) };
        }

        /// <summary>Costs from a place to every node, with the edge each node was reached by.</summary>
        public void Dijkstra(Place from, double limit, out double[] dist, out Edge[] via)
        {
            int n = _adjacent.Count;
            dist = Enumerable.Repeat(double.PositiveInfinity, n).ToArray();
            via = new Edge[n];
            var done = new bool[n];
            var queue = new SortedSet<Tuple<double, int>>();
            Action<int, double, Edge> reach = null;
            var d = dist;
            var v = via;
            reach = (node, cost, edge) =>
            {
                if (cost < d[node] && cost <= limit)
                {
                    queue.Remove(Tuple.Create(d[node], node));
                    d[node] = cost;
                    v[node] = edge;
                    queue.Add(Tuple.Create(cost, node));
                }
            };
            reach(from.Edge.A, from.T * from.Edge.Cost, null);
            reach(from.Edge.B, (1 - from.T) * from.Edge.Cost, null);
            while (queue.Count > 0)
            {
                var top = queue.Min;
                queue.Remove(top);
                int u = top.Item2;
                if (done[u]) continue;
                done[u] = true;
                foreach (var e in _adjacent[u])
                {
                    int w = e.A == u ? e.B : e.A;
                    reach(w, d[u] + e.Cost, e);
                }
            }
        }

        /// <summary>The cheapest path from a place to another, given Dijkstra's result from the first.</summary>
        public Path PathTo(Place from, Place to, double[] dist, Edge[] via)
        {
            var e = to.Edge;
            double viaA = dist[e.A] + to.T * e.Cost;
            double viaB = dist[e.B] + (1 - to.T) * e.Cost;
            double direct = e == from.Edge ? Math.Abs(to.T - from.T) * e.Cost : double.PositiveInfinity;
            double best = Math.Min(direct, Math.Min(viaA, viaB));
            if (double.IsInfinity(best)) return null;
            var path = new Path { Cost = best };
            var coords = new List<Coordinate>();
            if (best == direct)
            {
                Add(coords, Extract(e, from.T, to.T));
                path.Pieces.Add(new KeyValuePair<Edge, double>(e, Math.Abs(to.T - from.T) * e.Length));
            }
            else
            {
                int node = best == viaA ? e.A : e.B;
                var chain = new List<KeyValuePair<Edge, int>>();
                int cur = node;
                while (via[cur] != null)
                {
                    var edge = via[cur];
                    chain.Add(new KeyValuePair<Edge, int>(edge, cur));
                    cur = edge.A == cur ? edge.B : edge.A;
                }
                chain.Reverse();
                double tStart = cur == from.Edge.A ? 0 : 1;
                Add(coords, Extract(from.Edge, from.T, tStart));
                path.Pieces.Add(new KeyValuePair<Edge, double>(from.Edge, Math.Abs(from.T - tStart) * from.Edge.Length));
                foreach (var step in chain)
                {
                    bool forward = step.Key.B == step.Value;
                    Add(coords, Extract(step.Key, forward ? 0 : 1, forward ? 1 : 0));
                    path.Pieces.Add(new KeyValuePair<Edge, double>(step.Key, step.Key.Length));
                }
                double tEnd = node == e.A ? 0 : 1;
                Add(coords, Extract(e, tEnd, to.T));
                path.Pieces.Add(new KeyValuePair<Edge, double>(e, Math.Abs(to.T - tEnd) * e.Length));
            }
            path.Pieces.RemoveAll(p => p.Value <= 0);
            if (coords.Count == 1) coords.Add(coords[0].Copy());
            path.Coordinates = coords.ToArray();
            return path;
        }

        private static Coordinate[] Extract(Edge e, double t1, double t2)
        {
            return new LengthIndexedLine(e.Line).ExtractLine(t1 * e.Length, t2 * e.Length).Coordinates;
        }

        private static void Add(List<Coordinate> coords, Coordinate[] more)
        {
            foreach (var c in more)
                if (coords.Count == 0 || !coords[coords.Count - 1].Equals2D(c)) coords.Add(c.Copy());
        }

        /// <summary>The parts of the edges that cost no more than limit from the place.</summary>
        public Geometry Reachable(Place from, double limit)
        {
            double[] dist;
            Edge[] via;
            Dijkstra(from, limit, out dist, out via);
            var parts = new List<LineString>();
            foreach (var e in Edges)
            {
                double a = dist[e.A], b = dist[e.B];
                // The spans (shares of the edge) reached from A, from B and, on the start edge,
                // from the place; overlapping spans are joined so each piece goes in once.
                var spans = new List<double[]>();
                if (e == from.Edge)
                {
                    double lo = Math.Max(0, from.T - limit / e.Cost), hi = Math.Min(1, from.T + limit / e.Cost);
                    if (e.Cost == 0) { lo = 0; hi = 1; }
                    spans.Add(new[] { lo, hi });
                }
                if (a + e.Cost <= limit || b + e.Cost <= limit) spans.Add(new[] { 0.0, 1.0 });
                if (!double.IsInfinity(a) && e.Cost > 0) spans.Add(new[] { 0, Math.Min(1, (limit - a) / e.Cost) });
                if (!double.IsInfinity(b) && e.Cost > 0) spans.Add(new[] { Math.Max(0, 1 - (limit - b) / e.Cost), 1 });
                double[] span = null;
                foreach (var s in spans.OrderBy(p => p[0]))
                {
                    if (span != null && s[0] <= span[1]) { span[1] = Math.Max(span[1], s[1]); continue; }
                    if (span != null) parts.Add(Line(e, span[0], span[1]));
                    span = s;
                }
                if (span != null) parts.Add(span[0] == 0 && span[1] == 1 ? e.Line : Line(e, span[0], span[1]));
            }
            parts.RemoveAll(l => l == null || l.Length <= 0);
            return Map.Factory.CreateMultiLineString(parts.ToArray());
        }

        private static LineString Line(Edge e, double t1, double t2)
        {
            return (LineString)new LengthIndexedLine(e.Line).ExtractLine(t1 * e.Length, t2 * e.Length);
        }
    }

    public partial class Desktop
    {
        private static readonly CultureInfo Invariant = CultureInfo.InvariantCulture;

        private Network BuildNetwork(string expression, string filter, string noGo)
        {
            var f = Filter(filter);
            var locus = LocusNamed(noGo);
            var links = _map.VisibleItems().Where(i => i.Class == "Link" && Convert.ToInt64(ItemProperty(i, "_bAuto&"), Invariant) != 0 && f(i) && (locus == null || !locus.Test(i.Geometry))).ToList();
            return new Network(links, item => Expression.Number(expression, n => ItemProperty(item, n)));
        }

        private static bool IsOsrm(string expression)
        {
            return expression != null && expression.TrimStart().StartsWith("{");
        }

        private Network.Path Route(Network net, double x1, double y1, double x2, double y2, double snap)
        {
            var from = net.Snap(x1, y1, snap);
            var to = net.Snap(x2, y2, snap);
            if (from == null || to == null) return null;
            double[] dist;
            Network.Edge[] via;
            net.Dijkstra(from, double.PositiveInfinity, out dist, out via);
            return net.PathTo(from, to, dist, via);
        }

        private MapItem RouteLine(Network.Path path)
        {
            return NewItem("Line", Map.Factory.CreateLineString(path.Coordinates));
        }

        /// <summary>
        /// The cost of the cheapest route between two positions. With a non-zero flag the route is
        /// also created as a line on the default overlay and left current. Throws when there is no
        /// route.
        /// </summary>
        public double MeasureRoute(double x1, double y1, double z1, double x2, double y2, double z2,
                                   string expression, string filter, string noGo, int createLine)
        {
            if (IsOsrm(expression)) return OsrmRoute(x1, y1, x2, y2, expression, createLine != 0);
            var path = Route(BuildNetwork(expression, filter, noGo), x1, y1, x2, y2, double.PositiveInfinity);
            if (path == null) throw new GisLinkException("No route found");
            if (createLine != 0) RouteLine(path);
            return path.Cost;
        }

        /// <summary>
        /// Routes from the list's item at source to the others of its first count items, and
        /// returns "(index,cost,distance)" for each reached within limit, the source included at
        /// no cost. The list then holds the route lines, with MultiRoute::StartIndex&amp;,
        /// MultiRoute::EndIndex&amp; and MultiRoute::Cost#. Failure gives text without "(".
        /// </summary>
        public string MultiRoute(string list, int source, int count, double limit, double snap,
                                 string expression, string filter, string noGo)
        {
            var items = ExistingList(list).Take(count).ToList();
            if (source < 0 || source >= items.Count) return "Error: no source item " + source;
            var net = BuildNetwork(expression, filter, noGo);
            var from = net.Snap(Origin(items[source]).X, Origin(items[source]).Y, snap);
            if (from == null) return "Error: the source is not within " + snap + " of the network";
            double[] dist;
            Network.Edge[] via;
            net.Dijkstra(from, limit, out dist, out via);
            var result = new System.Text.StringBuilder();
            var lines = new List<MapItem>();
            for (int i = 0; i < items.Count; i++)
            {
                if (i == source) { result.Append("(" + i + ",0,0)"); continue; }
                var to = net.Snap(Origin(items[i]).X, Origin(items[i]).Y, snap);
                var path = to == null ? null : net.PathTo(from, to, dist, via);
                if (path == null || path.Cost > limit) continue;
                var line = RouteLine(path);
                line.Properties["MultiRoute::StartIndex&"] = source;
                line.Properties["MultiRoute::EndIndex&"] = i;
                line.Properties["MultiRoute::Cost#"] = path.Cost;
                lines.Add(line);
                result.Append("(" + i + "," + path.Cost.ToString("0.######", Invariant) + "," + path.Length.ToString("0.######", Invariant) + ")");
            }
            _map.Lists[list] = lines;
            return result.ToString();
        }

        /// <summary>An item of the parts of the network within limit of the position, left current.</summary>
        public void CreateIsoRoute(double x, double y, double z, double snap, double limit, string expression, string filter, string noGo)
        {
            var net = BuildNetwork(expression, filter, noGo);
            var from = net.Snap(x, y, snap);
            if (from == null) throw new GisLinkException("The position is not within " + snap + " of the network");
            var g = net.Reachable(from, limit);
            if (g.IsEmpty) throw new GisLinkException("Nothing can be reached");
            NewItem("MultiLine", g);
        }

        // ---- the routing service --------------------------------------------------------------

        private double OsrmRoute(double x1, double y1, double x2, double y2, string expression, bool createLine)
        {
            var spec = new JavaScriptSerializer().Deserialize<Dictionary<string, Dictionary<string, string>>>(expression);
            string file = spec["OSRM"]["File"];
            if (!File.Exists(file))
                file = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "OSRM", "data", System.IO.Path.GetFileName(file));
            if (!File.Exists(file)) throw new GisLinkException("Cannot open " + spec["OSRM"]["File"]);
            var ds = new Dataset { Number = 0, Class = "AOsrm" };
            foreach (var feature in Map.ReadFeatures(file))
            {
                var item = ds.Add("Link", feature.Geometry);
                foreach (var n in feature.Attributes.GetNames()) item.Properties[n] = Map.Typed(n, feature.Attributes[n]);
            }
            var net = new Network(ds.Items.Where(i => i.Geometry is LineString || i.Geometry is MultiLineString), i => i.Geometry.Length);
            var path = Route(net, x1, y1, x2, y2, double.PositiveInfinity);
            if (path == null) throw new GisLinkException("No route found");
            if (createLine) RouteLine(path).Properties["OSRM::Route::Response$"] = OsrmResponse(path);
            return path.Length;
        }

        private static int Bearing(Coordinate a, Coordinate b)
        {
            double deg = Math.Atan2(b.X - a.X, b.Y - a.Y) * 180 / Math.PI;
            return ((int)Math.Round(deg) + 360) % 360;
        }

        /// <summary>The routing service's route response for a path: one step per road name.</summary>
        private static string OsrmResponse(Network.Path path)
        {
            // Every duration comes from a fixed 50 km/h (about 13.9 m/s), so a 1000 m step takes
            // 72 s. The routing service instead takes its speeds from its road profile.
            const double metresPerSecond = 50 / 3.6;
            var steps = new List<Dictionary<string, object>>();
            var cs = path.Coordinates;
            var along = new LengthIndexedLine(Map.Factory.CreateLineString(cs));
            double cumulative = 0;
            foreach (var piece in path.Pieces)
            {
                object nameValue;
                string name = piece.Key.Item.Properties.TryGetValue("RoadName$", out nameValue) ? Convert.ToString(nameValue) : "";
                var last = steps.LastOrDefault();
                if (last != null && (string)last["name"] == name)
                {
                    last["distance"] = (double)last["distance"] + piece.Value;
                    last["duration"] = (double)last["distance"] / metresPerSecond;
                    last["weight"] = last["duration"];
                }
                else
                {
                    var at = along.ExtractPoint(cumulative);
                    int before = cumulative > 0 ? Bearing(along.ExtractPoint(Math.Max(0, cumulative - 1)), at) : 0;
                    int after = Bearing(at, along.ExtractPoint(cumulative + Math.Min(1, piece.Value)));
                    int delta = (after - before + 360) % 360;
                    // Only straight (within 30 degrees either way), right and left are given, so a
                    // bearing of 90 before and 180 after gives a delta of 90, which is right. The
                    // routing service also uses modifiers such as slight right, sharp left and
                    // uturn.
                    string modifier = steps.Count == 0 ? "" : delta < 30 || delta > 330 ? "straight" : delta < 180 ? "right" : "left";
                    steps.Add(Step(name, piece.Value, metresPerSecond, steps.Count == 0 ? "depart" : "turn", modifier, at, before, after));
                }
                cumulative += piece.Value;
            }
            var stepStart = cs[0];
            int arriveBefore = Bearing(along.ExtractPoint(Math.Max(0, cumulative - 1)), cs[cs.Length - 1]);
            var end = cs[cs.Length - 1];
            steps.Add(Step("", 0, metresPerSecond, "arrive", "", end, arriveBefore, 0));
            double distance = path.Length, duration = distance / metresPerSecond;
            var leg = new Dictionary<string, object> { { "distance", distance }, { "duration", duration }, { "weight", duration }, { "summary", "" }, { "steps", steps } };
            var route = new Dictionary<string, object> { { "distance", distance }, { "duration", duration }, { "weight", duration }, { "weight_name", "duration" }, { "geometry", "" }, { "legs", new[] { leg } } };
            var response = new Dictionary<string, object>
            {
                { "code", "Ok" },
                { "routes", new[] { route } },
                { "waypoints", new[] { Waypoint(stepStart), Waypoint(end) } }
            };
            return new JavaScriptSerializer().Serialize(response);
        }

        private static Dictionary<string, object> Waypoint(Coordinate c)
        {
            return new Dictionary<string, object> { { "location", new[] { c.X, c.Y } }, { "name", "" }, { "hint", "" } };
        }

        private static Dictionary<string, object> Step(string name, double distance, double speed, string type, string modifier, Coordinate at, int before, int after)
        {
            var maneuver = new Dictionary<string, object>
            {
                { "type", type }, { "modifier", modifier }, { "location", new[] { at.X, at.Y } },
                { "bearing_before", before }, { "bearing_after", after }, { "exit", 0 }
            };
            // Step geometry and intersections are left empty and exit is always 0. The routing
            // service fills in each step's shape and the intersections it passes.
            return new Dictionary<string, object>
            {
                { "mode", "driving" }, { "distance", distance }, { "duration", distance / speed }, { "weight", distance / speed },
                { "intersections", new object[0] }, { "geometry", "" }, { "driving_side", "left" },
                { "maneuver", maneuver }, { "name", name }, { "ref", "" }
            };
        }
    }
}
