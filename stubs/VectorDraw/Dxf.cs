// Plain stand-in of a CAD system: its drawing file, a DXF subset. Read: the LAYER and STYLE tables, BLOCKS, and the
// entities LINE, LWPOLYLINE, POLYLINE/VERTEX, ARC, CIRCLE, ELLIPSE, TEXT, INSERT with handles, colours and extended
// data. Written back the same way (POLYLINE for polylines), keeping handles, labels, tooltips and XProperties.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional
{
    internal static class Dxf
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        const string LabelApp = "VD_LABEL", ToolTipApp = "VD_TOOLTIP";

        class Rec
        {
            public string Type;
            public List<KeyValuePair<int, string>> Codes = new List<KeyValuePair<int, string>>();
            public string S(int code, string def = null) { foreach (var c in Codes) if (c.Key == code) return c.Value; return def; }
            public double D(int code, double def = 0) { var s = S(code); double v; return s != null && double.TryParse(s.Trim(), NumberStyles.Float, Inv, out v) ? v : def; }
            public int I(int code, int def = 0) { var s = S(code); int v; return s != null && int.TryParse(s.Trim(), NumberStyles.Integer, Inv, out v) ? v : def; }
        }

        // ---------------------------------------------------------------- reading

        public static bool Read(vdDocument doc, string path)
        {
            byte[] bytes;
            try { bytes = File.ReadAllBytes(path); } catch (IOException) { return false; } catch (UnauthorizedAccessException) { return false; }
            string text;
            try { text = new UTF8Encoding(false, true).GetString(bytes); }
            catch (DecoderFallbackException) { text = Encoding.GetEncoding(1252).GetString(bytes); }
            var lines = text.Replace("\r\n", "\n").Split('\n');
            var recs = new List<Rec>();
            Rec cur = null;
            for (int i = 0; i + 1 < lines.Length; i += 2)
            {
                int code;
                if (!int.TryParse(lines[i].Trim(), out code)) return false;
                string value = lines[i + 1].TrimEnd('\r');
                if (code == 0) { cur = new Rec { Type = value.Trim() }; recs.Add(cur); }
                else if (cur != null) cur.Codes.Add(new KeyValuePair<int, string>(code, value));
            }
            if (!recs.Any(r => r.Type == "SECTION")) return false;

            ulong maxHandle = 0;
            Action<vdPrimary, Rec> handle = (o, r) =>
            {
                ulong h;
                var s = r.S(5);
                if (s != null && ulong.TryParse(s.Trim(), NumberStyles.HexNumber, Inv, out h)) { o.Handle = new vdHandle(h); maxHandle = Math.Max(maxHandle, h); }
            };
            var blocks = new List<vdBlock>();
            var figures = new List<vdFigure>();
            vdBlock block = null;
            string section = null;
            for (int i = 0; i < recs.Count; i++)
            {
                var r = recs[i];
                switch (r.Type)
                {
                    case "SECTION": section = r.S(2, "").Trim(); continue;
                    case "ENDSEC": section = null; continue;
                    case "LAYER":
                        if (section != "TABLES") break;
                        var l = new vdLayer(r.S(2, "0").Trim());
                        int aci = r.I(62, 7);
                        l.PenColor = ReadColor(r, Math.Abs(aci)) ?? new vdColor(Aci(7));
                        l.Frozen = (r.I(70) & 1) != 0 || aci < 0;
                        handle(l, r);
                        if (doc.Layers.FindName(l.Name) == null) doc.Layers.AddItem(l);
                        continue;
                    case "STYLE":
                        if (section != "TABLES") break;
                        var st = new vdTextstyle { Name = r.S(2, "Standard").Trim(), FontFile = r.S(3, "Arial").Trim() };
                        if (st.FontFile == "") st.FontFile = "Arial";
                        handle(st, r);
                        var old = doc.TextStyles.FindName(st.Name);
                        if (old != null) old.FontFile = st.FontFile; else doc.TextStyles.Add(st);
                        continue;
                    case "BLOCK":
                        var name = r.S(2, "").Trim();
                        block = name.StartsWith("*") ? null : new vdBlock { Name = name, Origin = new gPoint(r.D(10), r.D(20), r.D(30)) };
                        if (block != null) { handle(block, r); blocks.Add(block); }
                        continue;
                    case "ENDBLK": block = null; continue;
                }
                if (section != "ENTITIES" && !(section == "BLOCKS" && block != null)) continue;
                vdFigure f = ReadEntity(recs, ref i, doc, blocks);
                if (f == null) continue;
                handle(f, r);
                ReadCommon(doc, f, r);
                if (section == "ENTITIES") figures.Add(f); else block.Entities.Add(f);
            }
            doc.BumpHandSeed(maxHandle);
            foreach (var b in blocks) doc.Blocks.Add(b);
            foreach (var f in figures)
            {
                var ins = f as vdInsert;
                if (ins != null && ins.Block == null) continue;
                doc.Model.Entities.Add(f);
            }
            return true;
        }

        static vdFigure ReadEntity(List<Rec> recs, ref int i, vdDocument doc, List<vdBlock> blocks)
        {
            var r = recs[i];
            switch (r.Type)
            {
                case "LINE":
                    return new vdLine(new gPoint(r.D(10), r.D(20), r.D(30)), new gPoint(r.D(11), r.D(21), r.D(31)));
                case "LWPOLYLINE":
                    {
                        var pl = new vdPolyline { Closed = (r.I(70) & 1) != 0 };
                        foreach (var c in r.Codes)
                        {
                            double v = Num(c.Value);
                            if (c.Key == 10) { pl.VertexList.Add(new gPoint(v, 0)); pl.Bulges.Add(0); }
                            else if (c.Key == 20 && pl.VertexList.Count > 0) pl.VertexList[pl.VertexList.Count - 1].y = v;
                            else if (c.Key == 42 && pl.Bulges.Count > 0) pl.Bulges[pl.Bulges.Count - 1] = v;
                        }
                        return pl;
                    }
                case "POLYLINE":
                    {
                        var pl = new vdPolyline { Closed = (r.I(70) & 1) != 0 };
                        while (i + 1 < recs.Count && recs[i + 1].Type == "VERTEX")
                        {
                            var vx = recs[++i];
                            pl.VertexList.Add(new gPoint(vx.D(10), vx.D(20), vx.D(30)));
                            pl.Bulges.Add(vx.D(42));
                        }
                        if (i + 1 < recs.Count && recs[i + 1].Type == "SEQEND") i++;
                        return pl;
                    }
                case "ARC":
                    return new vdArc { Center = new gPoint(r.D(10), r.D(20), r.D(30)), Radius = r.D(40), StartAngle = Globals.DegreesToRadians(r.D(50)), EndAngle = Globals.DegreesToRadians(r.D(51)) };
                case "CIRCLE":
                    return new vdCircle { Center = new gPoint(r.D(10), r.D(20), r.D(30)), Radius = r.D(40) };
                case "ELLIPSE":
                    return new vdEllipse { Center = new gPoint(r.D(10), r.D(20), r.D(30)), MajorAxis = new gPoint(r.D(11), r.D(21), r.D(31)), Ratio = r.D(40, 1), StartParameter = r.D(41), EndParameter = r.D(42, 2 * Math.PI) };
                case "TEXT":
                    {
                        var t = new vdText { TextString = r.S(1, ""), InsertionPoint = new gPoint(r.D(10), r.D(20), r.D(30)), Height = r.D(40, 1), Rotation = Globals.DegreesToRadians(r.D(50)) };
                        var st = doc.TextStyles.FindName(r.S(7, "Standard").Trim());
                        if (st != null) t.Style = st;
                        return t;
                    }
                case "INSERT":
                    return new vdInsert { Block = blocks.Find(b => string.Equals(b.Name, r.S(2, "").Trim(), StringComparison.OrdinalIgnoreCase)), InsertionPoint = new gPoint(r.D(10), r.D(20), r.D(30)), Xscale = r.D(41, 1), Yscale = r.D(42, 1), Rotation = Globals.DegreesToRadians(r.D(50)) };
            }
            return null;
        }

        static double Num(string s) { double v; return double.TryParse(s.Trim(), NumberStyles.Float, Inv, out v) ? v : 0; }

        static void ReadCommon(vdDocument doc, vdFigure f, Rec r)
        {
            var layerName = r.S(8, "0").Trim();
            f.Layer = doc.Layers.FindName(layerName) ?? doc.Layers.Add(layerName);
            var c = ReadColor(r, r.I(62, 256));
            if (c != null) f.PenColor = c;
            string app = null;
            foreach (var kv in r.Codes)
            {
                if (kv.Key == 1001) { app = kv.Value.Trim(); continue; }
                if (app == null || kv.Key < 1000) continue;
                object value;
                ulong h;
                switch (kv.Key)
                {
                    case 1005: value = ulong.TryParse(kv.Value.Trim(), NumberStyles.HexNumber, Inv, out h) ? new vdHandle(h) : null; break;
                    case 1040: value = Num(kv.Value); break;
                    case 1070: case 1071: value = (int)Num(kv.Value); break;
                    default: value = kv.Value; break;
                }
                if (app == LabelApp) f.Label = kv.Value;
                else if (app == ToolTipApp) f.ToolTip = kv.Value;
                else f.XProperties.AddItem(new vdXProperty { Name = app, PropValue = value });
                app = null;
            }
        }

        static vdColor ReadColor(Rec r, int aci)
        {
            var tc = r.S(420);
            int rgb;
            if (tc != null && int.TryParse(tc.Trim(), out rgb)) return new vdColor(Color(rgb));
            if (aci <= 0 || aci >= 256) return null;
            return new vdColor(Aci(aci));
        }

        static System.Drawing.Color Color(int rgb) { return System.Drawing.Color.FromArgb((rgb >> 16) & 255, (rgb >> 8) & 255, rgb & 255); }

        /// <summary>The AutoCAD colour index as RGB: 1-9 fixed, 10-249 hue wheel in 15° steps with five shades, 250-255 greys.</summary>
        static System.Drawing.Color Aci(int i)
        {
            int[][] basic = { null, new[] { 255, 0, 0 }, new[] { 255, 255, 0 }, new[] { 0, 255, 0 }, new[] { 0, 255, 255 }, new[] { 0, 0, 255 }, new[] { 255, 0, 255 }, new[] { 255, 255, 255 }, new[] { 128, 128, 128 }, new[] { 192, 192, 192 } };
            if (i < 10) { var b = basic[Math.Max(1, i)]; return System.Drawing.Color.FromArgb(b[0], b[1], b[2]); }
            if (i >= 250) { int g = 51 + (i - 250) * 204 / 5; return System.Drawing.Color.FromArgb(g, g, g); }
            double hue = (i / 10 - 1) * 15, val = new[] { 1.0, 0.8, 0.6, 0.5, 0.3 }[(i % 10) / 2], sat = i % 2 == 0 ? 1.0 : 0.5;
            double c = val * sat, x = c * (1 - Math.Abs(hue / 60 % 2 - 1)), m = val - c, rr = 0, gg = 0, bb = 0;
            if (hue < 60) { rr = c; gg = x; } else if (hue < 120) { rr = x; gg = c; } else if (hue < 180) { gg = c; bb = x; }
            else if (hue < 240) { gg = x; bb = c; } else if (hue < 300) { rr = x; bb = c; } else { rr = c; bb = x; }
            return System.Drawing.Color.FromArgb((int)((rr + m) * 255), (int)((gg + m) * 255), (int)((bb + m) * 255));
        }

        static int NearestAci(System.Drawing.Color c)
        {
            int best = 7, bd = int.MaxValue;
            for (int i = 1; i < 256; i++)
            {
                var a = Aci(i);
                int d = (a.R - c.R) * (a.R - c.R) + (a.G - c.G) * (a.G - c.G) + (a.B - c.B) * (a.B - c.B);
                if (d < bd) { bd = d; best = i; }
            }
            return best;
        }

        // ---------------------------------------------------------------- writing

        public static void Write(vdDocument doc, string path)
        {
            var w = new StringBuilder();
            Action<int, object> g = (code, value) => w.Append(code).Append("\r\n").Append(Convert.ToString(value, Inv)).Append("\r\n");
            var apps = new SortedSet<string>(StringComparer.OrdinalIgnoreCase) { "ACAD", LabelApp, ToolTipApp };
            foreach (var o in doc.AllObjects()) foreach (vdXProperty p in o.XProperties) apps.Add(p.Name);

            g(0, "SECTION"); g(2, "HEADER");
            g(9, "$ACADVER"); g(1, "AC1009");
            g(9, "$HANDSEED"); g(5, (doc.HandleCurrent + 1).ToString("X"));
            g(0, "ENDSEC");

            g(0, "SECTION"); g(2, "TABLES");
            var layers = doc.Layers.Cast<vdLayer>().Where(l => !l.Deleted).ToList();
            g(0, "TABLE"); g(2, "LAYER"); g(70, layers.Count);
            foreach (var l in layers)
            {
                g(0, "LAYER"); g(5, l.Handle); g(2, l.Name); g(70, l.Frozen ? 1 : 0);
                g(62, NearestAci(l.PenColor.SystemColor)); g(6, "CONTINUOUS"); g(420, Rgb(l.PenColor));
            }
            g(0, "ENDTAB");
            g(0, "TABLE"); g(2, "STYLE"); g(70, doc.TextStyles.Count);
            foreach (vdTextstyle s in doc.TextStyles)
            {
                g(0, "STYLE"); g(5, s.Handle); g(2, s.Name); g(70, 0); g(40, 0.0); g(41, 1.0); g(50, 0.0); g(71, 0); g(42, 1.0); g(3, s.FontFile ?? ""); g(4, "");
            }
            g(0, "ENDTAB");
            g(0, "TABLE"); g(2, "APPID"); g(70, apps.Count);
            foreach (var a in apps) { g(0, "APPID"); g(2, a); g(70, 0); }
            g(0, "ENDTAB");
            g(0, "ENDSEC");

            g(0, "SECTION"); g(2, "BLOCKS");
            foreach (vdBlock b in doc.Blocks)
            {
                g(0, "BLOCK"); g(5, b.Handle); g(8, "0"); g(2, b.Name); g(70, 0); Pt(g, 10, b.Origin); g(3, b.Name);
                foreach (vdFigure f in b.Entities) if (!f.Deleted) WriteEntity(g, f);
                g(0, "ENDBLK"); g(8, "0");
            }
            g(0, "ENDSEC");

            g(0, "SECTION"); g(2, "ENTITIES");
            foreach (vdFigure f in doc.Model.Entities) if (!f.Deleted) WriteEntity(g, f);
            g(0, "ENDSEC");
            g(0, "EOF");
            File.WriteAllText(path, w.ToString(), new UTF8Encoding(false));
        }

        static int Rgb(vdColor c) { return c.Red << 16 | c.Green << 8 | c.Blue; }

        static void Pt(Action<int, object> g, int code, gPoint p) { g(code, p.x); g(code + 10, p.y); g(code + 20, p.z); }

        static void WriteEntity(Action<int, object> g, vdFigure f)
        {
            string layer = f.Layer != null ? f.Layer.Name : "0";
            Action<string> head = type =>
            {
                g(0, type); g(5, f.Handle); g(8, layer);
                if (f.PenColor != null && !f.PenColor.ByLayer) { g(62, NearestAci(f.PenColor.SystemColor)); g(420, Rgb(f.PenColor)); }
            };
            if (f is vdLine)
            {
                var l = (vdLine)f;
                head("LINE"); Pt(g, 10, l.StartPoint); Pt(g, 11, l.EndPoint);
            }
            else if (f is vdPolyline || f is vdCurve || f is vdRect)
            {
                List<gPoint> pts; List<double> bulges = null; bool closed = false;
                if (f is vdPolyline) { var p = (vdPolyline)f; pts = p.VertexList; bulges = p.Bulges; closed = p.Closed; }
                else if (f is vdCurve) pts = ((vdCurve)f).VertexList;
                else { var o = new List<List<gPoint>>(); f.Outline(o); pts = o[0].GetRange(0, 4); closed = true; }
                head("POLYLINE"); g(66, 1); Pt(g, 10, new gPoint()); g(70, closed ? 1 : 0);
                WriteXData(g, f);
                for (int i = 0; i < pts.Count; i++)
                {
                    g(0, "VERTEX"); g(8, layer); Pt(g, 10, pts[i]);
                    if (bulges != null && i < bulges.Count && bulges[i] != 0) g(42, bulges[i]);
                }
                g(0, "SEQEND"); g(8, layer);
                return;
            }
            else if (f is vdArc)
            {
                var a = (vdArc)f;
                head("ARC"); Pt(g, 10, a.Center); g(40, a.Radius); g(50, Globals.RadiansToDegrees(a.StartAngle)); g(51, Globals.RadiansToDegrees(a.EndAngle));
            }
            else if (f is vdCircle)
            {
                var c = (vdCircle)f;
                head("CIRCLE"); Pt(g, 10, c.Center); g(40, c.Radius);
            }
            else if (f is vdEllipse)
            {
                var e = (vdEllipse)f;
                head("ELLIPSE"); Pt(g, 10, e.Center); Pt(g, 11, e.MajorAxis); g(40, e.Ratio); g(41, e.StartParameter); g(42, e.EndParameter);
            }
            else if (f is vdText)
            {
                var t = (vdText)f;
                head("TEXT"); Pt(g, 10, t.InsertionPoint); g(40, t.Height); g(1, t.TextString ?? ""); g(50, Globals.RadiansToDegrees(t.Rotation)); g(7, t.Style.Name);
            }
            else if (f is vdInsert)
            {
                var n = (vdInsert)f;
                if (n.Block == null) return;
                head("INSERT"); g(2, n.Block.Name); Pt(g, 10, n.InsertionPoint); g(41, n.Xscale); g(42, n.Yscale); g(50, Globals.RadiansToDegrees(n.Rotation));
            }
            else return;
            WriteXData(g, f);
        }

        static void WriteXData(Action<int, object> g, vdFigure f)
        {
            if (!string.IsNullOrEmpty(f.Label)) { g(1001, LabelApp); g(1000, f.Label); }
            if (!string.IsNullOrEmpty(f.ToolTip)) { g(1001, ToolTipApp); g(1000, f.ToolTip); }
            foreach (vdXProperty p in f.XProperties)
            {
                g(1001, p.Name);
                var v = p.PropValue;
                if (v is vdHandle) g(1005, v);
                else if (v is double || v is float) g(1040, v);
                else if (v is int || v is short || v is long || v is bool) g(1071, Convert.ToInt64(v));
                else g(1000, v == null ? "" : Convert.ToString(v, Inv));
            }
        }
    }
}
