// Stand-in for the GIS host's Desktop, not the host itself: the plug-in's calls on the map, done
// plainly on the map data of Map. Object types: 0 the current item, 2 the application, 4 the map,
// 5 an overlay, 6 a dataset, 8 a catalogue, 11 the loaded schema, 12 its columns; others are
// stored and read back.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using NetTopologySuite.Geometries;

namespace Talbenor.SIS.GisLink.Library
{
    public partial class Desktop : IDisposable
    {
        private readonly SisApplication _app;
        private readonly Map _map;
        private readonly Dictionary<string, object> _other = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private List<SchemaColumn> _schema = new List<SchemaColumn>();
        private readonly List<Coordinate> _path = new List<Coordinate>();
        private bool _disposed;

        internal Desktop(SisApplication app)
        {
            _app = app;
            _map = app.Map;
        }

        public void Dispose()
        {
            if (_disposed) return;
            _disposed = true;
            if (_app.Live == this) _app.Live = null;
            _app.RaiseChanged();
        }

        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        internal static string Pos(double x, double y, double z)
        {
            return x.ToString("R", Inv) + "," + y.ToString("R", Inv) + "," + z.ToString("R", Inv);
        }

        private MapItem Current
        {
            get
            {
                if (_map.Current == null || _map.Current.Deleted) throw new GisLinkException("No current item");
                return _map.Current;
            }
        }

        // ---- properties -----------------------------------------------------------------------

        /// <summary>The value of a property of an item, computed ones included; null when absent.</summary>
        internal object ItemProperty(MapItem item, string name)
        {
            object v;
            if (item.Properties.TryGetValue(name, out v)) return v;
            var g = item.Geometry;
            switch (name.ToLowerInvariant())
            {
                case "_class$": return item.Class;
                case "_id&": return item.Id;
                case "_length#": return g == null ? 0.0 : g is Polygon || g is MultiPolygon ? g.Boundary.Length : g.Length;
                case "_area#": return g == null ? 0.0 : g.Area;
                case "_ox#": case "_olon#": return g == null || g.IsEmpty ? null : (object)Origin(item).X;
                case "_oy#": case "_olat#": return g == null || g.IsEmpty ? null : (object)Origin(item).Y;
                case "_oz#": return 0.0;
                case "_level&": return 0;
                case "_pen$": return "";
                case "_brush$": return "";
                case "_bauto&": return item.Class == "Link" ? (object)-1 : null;
                case "_attributes$": return string.Join(" ", item.Properties.Keys.Where(k => !k.StartsWith("_")));
            }
            return null;
        }

        internal static Coordinate Origin(MapItem item)
        {
            var g = item.Geometry;
            if (g == null || g.IsEmpty) return new Coordinate(0, 0);
            if (g is Point) return g.Coordinate;
            return g.EnvelopeInternal.Centre;
        }

        private Dictionary<string, object> Bag(int type, int index)
        {
            switch (type)
            {
                case 0: return Current.Properties;
                case 2: return _map.AppProperties;
                case 4: return _map.Properties;
                case 5: return OverlayAt(index).Properties;
                case 6: return DatasetAt(index).Properties;
                case 12: return _schema[index].Properties;
                case 14:
                    object band;
                    if (_theme == null || !_theme.TryGetValue("band" + index, out band)) throw new GisLinkException("No theme band " + index);
                    return (Dictionary<string, object>)band;
            }
            object bag;
            string key = type + ":" + index;
            if (!_other.TryGetValue(key, out bag)) _other[key] = bag = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            return (Dictionary<string, object>)bag;
        }

        internal Overlay OverlayAt(int index)
        {
            if (index < 0 || index >= _map.Overlays.Count) throw new GisLinkException("No overlay " + index);
            return _map.Overlays[index];
        }

        private Dataset DatasetAt(int number)
        {
            var ds = _map.Datasets.FirstOrDefault(d => d.Number == number);
            if (ds == null) throw new GisLinkException("No dataset " + number);
            return ds;
        }

        public object GetProperty(int type, int index, string name)
        {
            object v;
            switch (type)
            {
                case 0: v = ItemProperty(Current, name); break;
                case 4:
                    if (name.Equals("_nOverlay&", StringComparison.OrdinalIgnoreCase)) return _map.Overlays.Count;
                    _map.Properties.TryGetValue(name, out v);
                    break;
                case 5:
                    var ov = OverlayAt(index);
                    if (name.Equals("_nDataset&", StringComparison.OrdinalIgnoreCase)) return ov.Dataset.Number;
                    ov.Properties.TryGetValue(name, out v);
                    break;
                case 6:
                    var ds = DatasetAt(index);
                    if (name.Equals("_class$", StringComparison.OrdinalIgnoreCase)) return ds.Class;
                    ds.Properties.TryGetValue(name, out v);
                    break;
                case 8:
                    if (index < 0 || index >= _map.Nol.Names.Count) throw new GisLinkException("No catalogue " + index);
                    if (name.Equals("_name$", StringComparison.OrdinalIgnoreCase)) return _map.Nol.Names[index];
                    v = null;
                    break;
                case 11:
                    if (name.Equals("_nColumns&", StringComparison.OrdinalIgnoreCase)) return _schema.Count;
                    Bag(type, index).TryGetValue(name, out v);
                    break;
                default:
                    Bag(type, index).TryGetValue(name, out v);
                    break;
            }
            if (v == null) throw new GisLinkException("Property " + name + " not found");
            return v;
        }

        public void SetProperty(int type, int index, string name, object value)
        {
            if (type == 4 && name.Equals("_nOverlay&", StringComparison.OrdinalIgnoreCase)) throw new GisLinkException("Read-only property");
            Bag(type, index)[name] = Map.Typed(name, value);
        }

        public int GetInt(int type, int index, string name)
        {
            var v = GetProperty(type, index, name);
            if (v is string) return int.Parse((string)v, Inv);
            return Convert.ToInt32(v, Inv);
        }

        public double GetFlt(int type, int index, string name)
        {
            var v = GetProperty(type, index, name);
            if (v is string) return double.Parse((string)v, Inv);
            return Convert.ToDouble(v, Inv);
        }

        public string GetStr(int type, int index, string name)
        {
            return Convert.ToString(GetProperty(type, index, name), Inv);
        }

        public void SetInt(int type, int index, string name, int value) { Bag(type, index)[name] = value; }
        public void SetFlt(int type, int index, string name, double value) { Bag(type, index)[name] = value; }
        public void SetStr(int type, int index, string name, string value) { Bag(type, index)[name] = value; }

        public void RemoveProperty(int type, int index, string name) { Bag(type, index).Remove(name); }

        /// <summary>Removes a property from the current item.</summary>
        public void RemoveAtt(string name) { Current.Properties.Remove(name); }

        public object Evaluate(int type, int index, string expression)
        {
            if (type == 0)
            {
                var item = Current;
                return Expression.Evaluate(expression, n => ItemProperty(item, n));
            }
            return Expression.Evaluate(expression, n =>
            {
                try { return GetProperty(type, index, n); }
                catch (GisLinkException) { return null; }
            });
        }

        /// <summary>Changes are kept as they are made; this marks the end of an edit.</summary>
        public void UpdateItem() { }

        public void CloseItem() { _map.Current = null; }

        public void DeleteItem() { _map.DeleteItem(Current); }

        public int GetDataset() { return Current.Dataset.Number; }

        public void OpenExistingDatasetItem(int dataset, int id)
        {
            var item = DatasetAt(dataset).Items.FirstOrDefault(i => i.Id == id && !i.Deleted);
            if (item == null) throw new GisLinkException("No item " + id + " in dataset " + dataset);
            _map.Current = item;
        }

        public int GetAxesType() { return 0; }

        public void Redraw(int flag) { _app.RaiseChanged(); }

        // ---- profile --------------------------------------------------------------------------

        public string GetProfileStr(string key, string defaultValue) { return _map.Profile.Get(key, defaultValue); }
        public void SetProfileStr(string key, string value) { _map.Profile.Set(key, value); }

        // ---- items ----------------------------------------------------------------------------

        internal MapItem NewItem(string cls, Geometry g)
        {
            var item = _map.DefaultDataset().Add(cls, g);
            _map.Current = item;
            return item;
        }

        public void CreatePoint(double x, double y, double z, string symbol, double angle, double scale)
        {
            var item = NewItem("Point", Map.Factory.CreatePoint(new Coordinate(x, y)));
            if (!string.IsNullOrEmpty(symbol)) item.Properties["_symbol$"] = symbol;
        }

        public void CreateText(double x, double y, double z, string text)
        {
            NewItem("Text", Map.Factory.CreatePoint(new Coordinate(x, y))).Properties["_text$"] = text;
        }

        public void CreateCircle(double x, double y, double z, double radius)
        {
            NewItem("Polygon", Map.Factory.CreatePoint(new Coordinate(x, y)).Buffer(radius, 16));
        }

        public void MoveTo(double x, double y, double z)
        {
            _path.Clear();
            _path.Add(new Coordinate(x, y));
        }

        public void LineTo(double x, double y, double z) { _path.Add(new Coordinate(x, y)); }

        public void StoreAsLine()
        {
            if (_path.Count < 2) throw new GisLinkException("A line needs two points");
            NewItem("Line", Map.Factory.CreateLineString(_path.ToArray()));
            _path.Clear();
        }

        public int GetGeomNumPt(int geom) { return Current.Geometry.NumPoints; }

        public string GetGeomPt(int geom, int index)
        {
            var cs = Current.Geometry.Coordinates;
            if (index < 0 || index >= cs.Length) throw new GisLinkException("No point " + index);
            return Pos(cs[index].X, cs[index].Y, 0);
        }

        // ---- overlays and datasets ------------------------------------------------------------

        public void CreateInternalOverlay(string name, int index)
        {
            var ds = _map.NewDataset("AInternalDts");
            ds.Properties["_bOwned&"] = -1;
            _map.InsertOverlay(index, name, ds);
        }

        /// <summary>Removes the overlay; the items of a dataset no other overlay shows go with it.</summary>
        public void RemoveOverlay(int index)
        {
            var ds = OverlayAt(index).Dataset;
            _map.RemoveOverlay(index);
            if (!_map.Overlays.Any(o => o.Dataset == ds)) foreach (var item in ds.Items.ToList()) _map.DeleteItem(item);
        }

        public void GetOverlaySchema(int overlay, string schema)
        {
            var ov = OverlayAt(overlay);
            var cols = ov.Schema != null ? ov.Schema.Select(c => c.Formula).ToList() : new List<string>();
            foreach (var item in ov.Dataset.Items)
                foreach (var k in item.Properties.Keys)
                    if (!k.StartsWith("_") && !cols.Contains(k, StringComparer.OrdinalIgnoreCase)) cols.Add(k);
            _map.Schemas[schema] = cols.Select(c => new SchemaColumn(c)).ToList();
        }

        public void LoadSchema(string schema)
        {
            List<SchemaColumn> cols;
            _schema = schema != "" && _map.Schemas.TryGetValue(schema, out cols) ? cols.ToList() : new List<SchemaColumn>();
        }

        public void InsertSchemaColumn(string formula, int index)
        {
            _schema.Insert(Math.Max(0, Math.Min(index, _schema.Count)), new SchemaColumn(formula));
        }

        public void StoreSchema(string schema) { _map.Schemas[schema] = _schema.ToList(); }

        public void SetOverlaySchema(int overlay, string schema)
        {
            List<SchemaColumn> cols;
            if (!_map.Schemas.TryGetValue(schema, out cols)) throw new GisLinkException("No schema " + schema);
            OverlayAt(overlay).Schema = cols.ToList();
        }

        // ---- lists and selection --------------------------------------------------------------

        private List<MapItem> ExistingList(string name)
        {
            List<MapItem> list;
            if (!_map.Lists.TryGetValue(name, out list)) throw new GisLinkException("No list " + name);
            list.RemoveAll(i => i.Deleted);
            return list;
        }

        public void AddToList(string list) { _map.List(list).Add(Current); }

        public void EmptyList(string list) { ExistingList(list).Clear(); }

        /// <summary>Deletes the items of the list from the map, and the list.</summary>
        public void Delete(string list)
        {
            foreach (var item in ExistingList(list).ToList()) _map.DeleteItem(item);
            _map.Lists.Remove(list);
        }

        public int GetListSize(string list) { return ExistingList(list).Count; }

        public void OpenList(string list, int index) { _map.Current = ListItem(list, index); }

        private MapItem ListItem(string list, int index)
        {
            var l = ExistingList(list);
            if (index < 0 || index >= l.Count) throw new GisLinkException("No item " + index + " in list " + list);
            return l[index];
        }

        private object ListItemProperty(string list, int index, string name)
        {
            var v = ItemProperty(ListItem(list, index), name);
            if (v == null) throw new GisLinkException("Property " + name + " not found");
            return v;
        }

        public double GetListItemFlt(string list, int index, string name) { return Convert.ToDouble(ListItemProperty(list, index, name), Inv); }
        public int GetListItemInt(string list, int index, string name) { return Convert.ToInt32(ListItemProperty(list, index, name), Inv); }
        public string GetListItemStr(string list, int index, string name) { return Convert.ToString(ListItemProperty(list, index, name), Inv); }

        public void SetListStr(string list, string name, string value) { foreach (var i in ExistingList(list)) i.Properties[name] = value; }
        public void SetListInt(string list, string name, int value) { foreach (var i in ExistingList(list)) i.Properties[name] = value; }
        public void SetListFlt(string list, string name, double value) { foreach (var i in ExistingList(list)) i.Properties[name] = value; }
        public void RemoveListAtt(string list, string name) { foreach (var i in ExistingList(list)) i.Properties.Remove(name); }

        /// <summary>"dataset:id" of the first item of the list.</summary>
        public string GetListDetails(string list)
        {
            var item = ListItem(list, 0);
            return item.Dataset.Number + ":" + item.Id;
        }

        /// <summary>Copies the list's items onto the default overlay; the list then holds the copies.</summary>
        public void CopyListItems(string list)
        {
            var l = ExistingList(list);
            var ds = _map.DefaultDataset();
            for (int i = 0; i < l.Count; i++)
            {
                var copy = ds.Add(l[i].Class, l[i].Geometry == null ? null : l[i].Geometry.Copy());
                foreach (var p in l[i].Properties) copy.Properties[p.Key] = p.Value;
                l[i] = copy;
            }
            if (l.Count > 0) _map.Current = l[l.Count - 1];
        }

        /// <summary>1 intersection, 2 union, 3 difference of the two lists, in list order; a list not made yet is empty.</summary>
        public void CombineLists(string result, string list1, string list2, int operation)
        {
            var a = _map.List(list1).Where(i => !i.Deleted).ToList();
            var b = _map.List(list2).Where(i => !i.Deleted).ToList();
            List<MapItem> r;
            switch (operation)
            {
                case 1: r = a.Where(b.Contains).Distinct().ToList(); break;
                case 2: r = a.Concat(b).Distinct().ToList(); break;
                case 3: r = a.Where(i => !b.Contains(i)).Distinct().ToList(); break;
                default: throw new GisLinkException("Unknown list operation " + operation);
            }
            _map.Lists[result] = r;
        }

        public void CreateListFromSelection(string list) { _map.Lists[list] = _map.Selection.Where(i => !i.Deleted).ToList(); }

        public void CreateListFromOverlay(int overlay, string list)
        {
            _map.Lists[list] = OverlayAt(overlay).Dataset.Items.Where(i => !i.Deleted).ToList();
        }

        public int GetNumSel() { _map.Selection.RemoveAll(i => i.Deleted); return _map.Selection.Count; }
        public int GetNumSelEx() { return GetNumSel(); }

        public void OpenSel(int index)
        {
            if (index < 0 || index >= GetNumSel()) throw new GisLinkException("No selected item " + index);
            _map.Current = _map.Selection[index];
        }

        public void SelectItem()
        {
            if (!_map.Selection.Contains(Current)) _map.Selection.Add(Current);
        }

        public void SelectList(string list)
        {
            foreach (var i in ExistingList(list)) if (!_map.Selection.Contains(i)) _map.Selection.Add(i);
        }

        public void DeselectAll() { _map.Selection.Clear(); }

        /// <summary>Draws the list's items with a pen and brush; the host only shows them.</summary>
        public void DrawList(int mode, string list, string pen, string brush, string a, string b) { ExistingList(list); }

        // ---- cursors --------------------------------------------------------------------------

        private void OpenCursor(string name, List<MapItem> rows, string fields)
        {
            _map.Cursors[name] = new Cursor { Rows = rows.Where(i => !i.Deleted).ToList(), Fields = fields.Split(new[] { '\t' }, StringSplitOptions.RemoveEmptyEntries) };
        }

        public void OpenListCursor(string cursor, string list, string fields) { OpenCursor(cursor, ExistingList(list), fields); }

        public void OpenOverlayCursor(string cursor, int overlay, string fields, int flags)
        {
            OpenCursor(cursor, OverlayAt(overlay).Dataset.Items, fields);
        }

        private Cursor CursorNamed(string name)
        {
            Cursor c;
            if (!_map.Cursors.TryGetValue(name, out c)) throw new GisLinkException("No cursor " + name);
            return c;
        }

        public void CloseCursor(string cursor) { _map.Cursors.Remove(cursor); }

        public void MoveCursorToBegin(string cursor) { CursorNamed(cursor).Position = 0; }

        /// <summary>Moves n rows on: 1 while the cursor is still on a row, else 0.</summary>
        public int MoveCursor(string cursor, int n)
        {
            var c = CursorNamed(cursor);
            c.Position = Math.Min(c.Position + n, c.Rows.Count);
            return c.Position < c.Rows.Count ? 1 : 0;
        }

        public int GetNumCursorFields(string cursor) { return CursorNamed(cursor).Fields.Length; }

        public string GetCursorFieldFormula(string cursor, int field)
        {
            var c = CursorNamed(cursor);
            return field < 0 ? string.Join("\t", c.Fields) : c.Fields[field];
        }

        private object CursorValue(Cursor c, int row, int field)
        {
            if (row < 0 || row >= c.Rows.Count) throw new GisLinkException("Cursor is not on a row");
            var item = c.Rows[row];
            return Expression.Evaluate(c.Fields[field], n => ItemProperty(item, n));
        }

        private object CursorField(string cursor, int field)
        {
            var c = CursorNamed(cursor);
            var v = CursorValue(c, c.Position, field);
            if (v == null) throw new GisLinkException("Field " + c.Fields[field] + " is null");
            return v;
        }

        public string GetCursorFieldStr(string cursor, int field) { return Convert.ToString(CursorField(cursor, field), Inv); }
        public int GetCursorFieldInt(string cursor, int field) { return Convert.ToInt32(CursorField(cursor, field), Inv); }
        public double GetCursorFieldFlt(string cursor, int field) { return Convert.ToDouble(CursorField(cursor, field), Inv); }

        private string Text(object v, string nullText)
        {
            if (v == null) return nullText;
            return v is double ? ((double)v).ToString("R", Inv) : Convert.ToString(v, Inv);
        }

        /// <summary>The current row's fields, joined by separator.</summary>
        public string GetCursorFieldValues(string cursor, string separator, string nullText)
        {
            var c = CursorNamed(cursor);
            return string.Join(separator, Enumerable.Range(0, c.Fields.Length).Select(f => Text(CursorValue(c, c.Position, f), nullText)));
        }

        /// <summary>One field of up to count rows (0: all) from the current one, joined by separator.</summary>
        public string GetCursorValues(string cursor, int field, int count, string separator, string nullText)
        {
            var c = CursorNamed(cursor);
            int end = count <= 0 ? c.Rows.Count : Math.Min(c.Rows.Count, c.Position + count);
            return string.Join(separator, Enumerable.Range(c.Position, Math.Max(0, end - c.Position)).Select(r => Text(CursorValue(c, r, field), nullText)));
        }

        // ---- catalogue and themes -------------------------------------------------------------

        public string NolCatalog(string type, int flags) { return _map.Nol.List(type); }

        public void NolInsert(string file, int position, int flags) { _map.Nol.Insert(file); }

        public int GetNumNol() { return _map.Nol.Names.Count; }

        public void DeleteNolObject(int nol, string type, string name) { _map.Nol.Delete(nol, type, name); }

        private Dictionary<string, object> _theme;

        /// <summary>A theme of count bands on property; object type 14 is its bands.</summary>
        public void CreateIndividualTheme(string property, int count)
        {
            _theme = new Dictionary<string, object> { { "_type$", "Individual" }, { "_formula$", property }, { "_count&", count } };
            for (int i = 0; i < count; i++) _theme["band" + i] = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        }

        public void CreateLabelTheme(string property)
        {
            _theme = new Dictionary<string, object> { { "_type$", "Label" }, { "_formula$", property } };
        }

        public void StoreTheme(string name)
        {
            if (_theme == null) throw new GisLinkException("No theme to store");
            _map.Nol.Put("ATheme", name, null);
            _map.Themes[name] = _theme;
        }

        public void InsertOverlayTheme(int overlay, string theme, int position)
        {
            var ov = OverlayAt(overlay);
            ov.Themes.Insert(Math.Max(0, Math.Min(position, ov.Themes.Count)), theme);
        }

        public void EnableOverlayTheme(int overlay, int index, int enable)
        {
            OverlayAt(overlay).Properties["_themeEnabled&"] = enable;
        }

        // ---- user interface -------------------------------------------------------------------

        /// <summary>Asks the user for a position (prompt: _ArgPrompt$): 3 when given, 0 when cancelled.</summary>
        public int GetPosEx(ref double x, ref double y, ref double z)
        {
            var ask = _app.AskPosition;
            var p = ask == null ? null : ask(Convert.ToString(_map.AppProperties["_ArgPrompt$"]));
            if (p == null) return 0;
            x = p[0];
            y = p[1];
            z = p.Length > 2 ? p[2] : 0;
            return 3;
        }

        public string ShowUI(string name, string value)
        {
            if (name != "EditPen") throw new GisLinkException("No user interface " + name);
            var edit = _app.EditPen;
            var result = edit == null ? null : edit(value);
            return result ?? value;
        }

        public string GetDisplayExtent()
        {
            var env = new Envelope();
            foreach (var i in _map.VisibleItems()) if (i.Geometry != null) env.ExpandToInclude(i.Geometry.EnvelopeInternal);
            if (env.IsNull) env = new Envelope(0, 1000, 0, 1000);
            return Pos(env.MinX, env.MinY, 0) + "," + Pos(env.MaxX, env.MaxY, 0);
        }

        public void SplitPos(ref double x, ref double y, ref double z, string pos)
        {
            var p = pos.Split(',');
            if (p.Length < 2) throw new GisLinkException("Not a position: " + pos);
            x = double.Parse(p[0], Inv);
            y = double.Parse(p[1], Inv);
            z = p.Length > 2 ? double.Parse(p[2], Inv) : 0;
        }

        public void SplitExtent(ref double x1, ref double y1, ref double z1, ref double x2, ref double y2, ref double z2, string extent)
        {
            var p = extent.Split(',').Select(s => double.Parse(s, Inv)).ToArray();
            if (p.Length < 6) throw new GisLinkException("Not an extent: " + extent);
            x1 = p[0]; y1 = p[1]; z1 = p[2]; x2 = p[3]; y2 = p[4]; z2 = p[5];
        }

        /// <summary>Great-circle distance in metres between two longitude/latitude positions.</summary>
        public double MeasureGreatCircle(double x1, double y1, double z1, double x2, double y2, double z2, string crs)
        {
            const double R = 6371008.8;
            double f1 = y1 * Math.PI / 180, f2 = y2 * Math.PI / 180;
            double df = f2 - f1, dl = (x2 - x1) * Math.PI / 180;
            double a = Math.Sin(df / 2) * Math.Sin(df / 2) + Math.Cos(f1) * Math.Cos(f2) * Math.Sin(dl / 2) * Math.Sin(dl / 2);
            return 2 * R * Math.Asin(Math.Min(1, Math.Sqrt(a)));
        }
    }
}
