// Host stand-in: the stand-in's own document file, plain text, read by Documents.Open and written by
// Save/SaveAs. One statement a line; words are separated by blanks, a word with blanks is put in double
// quotes; a line starting with # is a comment; indentation is free. Numbers use a dot as decimal point.
//
//   document "Name"                      the document's name (else the file name)
//   units millimetres|inches
//   measure "Measure 1"                  a measure; the first one is the active measure
//   group <PWI_EntityItemType> "Name"    opens a group (pwi_grp_...): the items up to its "end" go into it
//   end                                  closes the innermost open group
//   item <PWI_EntityItemType> "Name"     an item (feature, alignment, measure ...) at the current level
//     id <n>                             the item's unique id (else a new one)
//     nominal <Property> v [v v]         nominal value(s) of a property of the last item (Radius, Point ...)
//     measured <Property> v [v v]        the measured value(s) the file gives that property: the item reads
//                                        as measured in the first measure, and measuring it again takes them
//     tolerance <Property> lower upper   tolerances of a property
//     parameter <Parameter> v [v v]      a parameter (Height = 1 value; Point, Orientation = 3 values)
//     link <Link> "Item name"            a link to another item's feature (ReferencePlane1, Link#1 ...)
//     usenominals                        the item uses its own nominals (UseNominals = True)
//     customaction "macro://Lib.dll.M"   the custom action of a custom-action item
//     surfaceoffset v                    the surface offset of a surface group
//     move x y z [i j k]                 a move of the item's CNC probe path: positional, or a measure move
//                                        towards the surface along the probing direction i j k
//
// The item types are the member names of PWI_EntityItemType (e.g. pwi_ent_Feat_Cylinder_). Property,
// parameter and link names are those of the item members without their Property/Parameter prefix:
// PropertyRadius is "Radius", ParameterHeight is "Height", ReferencePlane1 is "ReferencePlane1".
// A sample document is sample.sydoc beside this file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using PWIMATHBOXLib;

namespace SylaDor
{
    public static class DocumentFile
    {
        /// Paths written with backslashes (as the parts do) work on this system too.
        public static string LocalPath(string path) =>
            Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;

        internal static string Num(double v) => v.ToString("R", CultureInfo.InvariantCulture);

        private static double Parse(string s) => double.Parse(s, CultureInfo.InvariantCulture);

        internal static List<string> Words(string line)
        {
            var words = new List<string>();
            var sb = new StringBuilder();
            bool quoted = false, any = false;
            foreach (char c in line)
            {
                if (c == '"') { quoted = !quoted; any = true; continue; }
                if (!quoted && char.IsWhiteSpace(c))
                {
                    if (any) { words.Add(sb.ToString()); sb.Clear(); any = false; }
                    continue;
                }
                sb.Append(c);
                any = true;
            }
            if (any) words.Add(sb.ToString());
            return words;
        }

        public static void Read(DocumentClass doc, string path)
        {
            doc.FullPathName = path;
            doc.Name = Path.GetFileName(path);
            var groups = new Stack<SequenceItemsClass>();
            groups.Push(doc.Items);
            SequenceItemClass last = null;
            var links = new List<Tuple<SequenceItemClass, string, string>>();
            var measured = new List<SequenceItemClass>();
            int lineNo = 0;
            foreach (string raw in File.ReadAllLines(path))
            {
                lineNo++;
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                var w = Words(line);
                try
                {
                    switch (w[0].ToLowerInvariant())
                    {
                        case "document": doc.Name = w[1]; break;
                        case "units": doc.Units = w[1].StartsWith("inch", StringComparison.OrdinalIgnoreCase) ? PWI_Units.units_INCHES : PWI_Units.units_MILLIMETRES; break;
                        case "measure": doc.AddMeasure(w[1]); break;
                        case "group":
                        case "item":
                            var type = (PWI_EntityItemType)Enum.Parse(typeof(PWI_EntityItemType), w[1]);
                            last = new SequenceItemClass(doc, type, 0) { Name = w.Count > 2 ? w[2] : SequenceItemClass.DefaultName(type) };
                            groups.Peek().Insert(last, -1);
                            if (w[0] == "group")
                            {
                                if (last.Children == null) throw new FormatException(w[1] + " is not a group type");
                                groups.Push(last.Children);
                            }
                            break;
                        case "end":
                            if (groups.Count == 1) throw new FormatException("end without group");
                            groups.Pop();
                            break;
                        case "id": last.UniqueID = int.Parse(w[1], CultureInfo.InvariantCulture); doc.SeenUniqueId(last.UniqueID); break;
                        case "nominal": last.GetProperty(w[1]).NominalValues = Values(w); break;
                        case "measured": last.GetProperty(w[1]).FileMeasured = Values(w); if (!measured.Contains(last)) measured.Add(last); break;
                        case "tolerance":
                            var p = last.GetProperty(w[1]);
                            for (int i = 0; i < p.LowerTols.Length; i++) { p.LowerTols[i] = Parse(w[2]); p.UpperTols[i] = Parse(w[3]); }
                            break;
                        case "parameter":
                            var par = last.GetParameter(w[1]);
                            var v = Values(w);
                            if (v.Length == 12) par.matrix.Transform = TransformFromMatrix(new double[,] { { v[0], v[1], v[2] }, { v[3], v[4], v[5] }, { v[6], v[7], v[8] } }, new[] { v[9], v[10], v[11] });
                            else if (v.Length == 1) par.Value = v[0];
                            else if (w[1] == "Orientation" || w[1] == "Vector") par.Vector.SetCoordinates(v[0], v[1], v[2]);
                            else par.Point.SetCoordinates(v[0], v[1], v[2]);
                            break;
                        case "link": links.Add(Tuple.Create(last, w[1], w[2])); break;
                        case "usenominals": last.UseNominals = true; break;
                        case "customaction": last.CustomAction = w[1]; break;
                        case "surfaceoffset": last.SurfaceOffset = Parse(w[1]); break;
                        case "move":
                            var mv = w.Skip(1).Select(Parse).ToArray();
                            var pp = (PROBEPATHLIB.ProbePath)last.CNCProbePath;
                            if (mv.Length == 6) pp.InsertCompositeMeasureMove(mv[0], mv[1], mv[2], mv[3], mv[4], mv[5]);
                            else pp.InsertPositionalItem(mv[0], mv[1], mv[2], PROBEPATHLIB.ProbePositionalItemType.ppit_MOVE_TO, PROBEPATHLIB.ProbePositionalCoordType.ppct_ABSOLUTE);
                            break;
                        default: throw new FormatException("unknown statement " + w[0]);
                    }
                }
                catch (Exception e) when (!(e is FormatException) || !e.Message.StartsWith(path))
                {
                    throw new FormatException(path + " line " + lineNo + ": " + e.Message, e);
                }
            }
            if (doc.MeasureList.Count == 0) doc.AddMeasure();
            var all = doc.AllItems().ToList();
            // Items the file gives no id get new ones, after every id the file holds.
            foreach (var item in all.Where(i => i.UniqueID == 0)) item.UniqueID = doc.NextUniqueId();
            foreach (var l in links)
            {
                var target = all.FirstOrDefault(i => i.Name == l.Item3) ?? throw new FormatException(path + ": no item named " + l.Item3);
                l.Item1.GetLink(l.Item2).Feature = target.OwnFeature;
            }
            var first = doc.MeasureList.All[0];
            foreach (var item in measured)
            {
                foreach (var p in item.PropertyList) p.TakeMeasurement(first);
                item.MarkMeasured(first, File.GetLastWriteTime(path));
            }
        }

        private static double[] Values(List<string> w) => w.Skip(2).Select(Parse).ToArray();

        public static void Write(DocumentClass doc, string path)
        {
            var sb = new StringBuilder();
            sb.AppendLine("# SylaDor stand-in document");
            sb.AppendLine("document " + Q(doc.Name));
            sb.AppendLine("units " + (doc.Units == PWI_Units.units_INCHES ? "inches" : "millimetres"));
            foreach (var m in doc.MeasureList.All) sb.AppendLine("measure " + Q(m.Name));
            WriteItems(sb, doc.Items, doc.ActiveMeasure, "");
            File.WriteAllText(path, sb.ToString());
        }

        private static void WriteItems(StringBuilder sb, SequenceItemsClass items, object measure, string indent)
        {
            foreach (var item in items.List)
            {
                sb.AppendLine(indent + (item.Children != null ? "group " : "item ") + item.ItemType + " " + Q(item.Name));
                string i2 = indent + "  ";
                sb.AppendLine(i2 + "id " + item.UniqueID);
                if (item.UseNominals) sb.AppendLine(i2 + "usenominals");
                if (item.CustomAction != null) sb.AppendLine(i2 + "customaction " + Q(item.CustomAction));
                if (item.SurfaceOffset != 0) sb.AppendLine(i2 + "surfaceoffset " + Num(item.SurfaceOffset));
                foreach (var p in item.PropertyList)
                {
                    sb.AppendLine(i2 + "nominal " + p.Name + " " + string.Join(" ", p.NominalValues.Select(Num)));
                    var mv = p.HasMeasured(measure) ? p.MeasuredValues(measure) : p.FileMeasured;
                    if (mv != null) sb.AppendLine(i2 + "measured " + p.Name + " " + string.Join(" ", mv.Select(Num)));
                    if (p.LowerTols[0] != 0 || p.UpperTols[0] != 0) sb.AppendLine(i2 + "tolerance " + p.Name + " " + Num(p.LowerTols[0]) + " " + Num(p.UpperTols[0]));
                }
                foreach (var par in item.ParameterList.Values)
                {
                    if (par.Value is IConvertible c && c.GetTypeCode() >= TypeCode.SByte && c.GetTypeCode() <= TypeCode.Decimal && Convert.ToDouble(c) != 0) sb.AppendLine(i2 + "parameter " + par.Name + " " + Num(Convert.ToDouble(c)));
                    var tm = (TransformClass)par.matrix.Transform;
                    if (tm.T.Any(x => x != 0) || Enumerable.Range(0, 9).Any(k => tm.R[k / 3, k % 3] != (k / 3 == k % 3 ? 1 : 0)))
                        sb.AppendLine(i2 + "parameter " + par.Name + " " + string.Join(" ", Enumerable.Range(0, 9).Select(k => Num(tm.R[k / 3, k % 3])).Concat(tm.T.Select(Num))));
                    if (par.Point.X != 0 || par.Point.Y != 0 || par.Point.Z != 0)
                        sb.AppendLine(i2 + "parameter " + par.Name + " " + Num(par.Point.X) + " " + Num(par.Point.Y) + " " + Num(par.Point.Z));
                    if ((par.Name == "Orientation" || par.Name == "Vector") && (par.Vector.I != 0 || par.Vector.J != 0 || par.Vector.K != 0))
                        sb.AppendLine(i2 + "parameter " + par.Name + " " + Num(par.Vector.I) + " " + Num(par.Vector.J) + " " + Num(par.Vector.K));
                }
                foreach (PROBEPATHLIB.ProbePathItemClass m in (PROBEPATHLIB.ProbePath)item.CNCProbePath)
                    sb.AppendLine(i2 + "move " + Num(m.X) + " " + Num(m.Y) + " " + Num(m.Z) + (m.IsMeasure ? " " + Num(m.I) + " " + Num(m.J) + " " + Num(m.K) : ""));
                foreach (var l in item.LinkList)
                    if (l.Value.Feature != null) sb.AppendLine(i2 + "link " + l.Key + " " + Q(l.Value.Feature.Name));
                if (item.Children != null)
                {
                    WriteItems(sb, item.Children, measure, i2);
                    sb.AppendLine(indent + "end");
                }
            }
        }

        private static string Q(string s) => "\"" + (s ?? "") + "\"";

        /// A transform file: 12 numbers (the three rows of the rotation, then the origin) or 16 (a 4x4
        /// matrix, rows, translation in the last column), separated by blanks, commas or line breaks.
        /// The host's matrix file (.mat) is read too: records "R X|Y|Z r1 r2 r3" (rotation rows) and
        /// "T x y z" (origin), ended by "*"; a part left out stays identity.
        public static Transform ReadTransform(string fileName)
        {
            var records = File.ReadAllLines(LocalPath(fileName)).Select(l => l.Trim()).Where(l => l.Length > 0 && l != "*").ToList();
            if (records.Count > 0 && (records[0].StartsWith("R ") || records[0].StartsWith("T ")))
            {
                double[,] rr = { { 1, 0, 0 }, { 0, 1, 0 }, { 0, 0, 1 } };
                double[] tt = new double[3];
                foreach (var w in records.Select(l => l.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries)))
                {
                    if (w[0] == "R") { int row = "XYZ".IndexOf(w[1]); for (int j = 0; j < 3; j++) rr[row, j] = Parse(w[2 + j]); }
                    else if (w[0] == "T") for (int j = 0; j < 3; j++) tt[j] = Parse(w[1 + j]);
                }
                return TransformFromMatrix(rr, tt);
            }
            // A Supravision tube file (.$$$) holds the tube's points in the part's own coordinates: no offset.
            if (fileName.EndsWith(".$$$", StringComparison.OrdinalIgnoreCase)) return new TransformClass();
            var n = File.ReadAllText(LocalPath(fileName)).Split(new[] { ' ', '\t', '\r', '\n', ',', ';' }, StringSplitOptions.RemoveEmptyEntries).Select(Parse).ToArray();
            double[,] r = new double[3, 3];
            double[] t = new double[3];
            if (n.Length == 16)
                for (int i = 0; i < 3; i++) { for (int j = 0; j < 3; j++) r[i, j] = n[i * 4 + j]; t[i] = n[i * 4 + 3]; }
            else if (n.Length == 12)
                for (int i = 0; i < 3; i++) { for (int j = 0; j < 3; j++) r[i, j] = n[i * 3 + j]; t[i] = n[9 + i]; }
            else throw new FormatException(fileName + ": a transform needs 12 or 16 numbers");
            return TransformFromMatrix(r, t);
        }

        public static void WriteTransform(Transform transform, string fileName)
        {
            var t = (TransformClass)transform;
            var sb = new StringBuilder();
            for (int i = 0; i < 3; i++) sb.AppendLine("R " + "XYZ"[i] + " " + Num(t.R[i, 0]) + " " + Num(t.R[i, 1]) + " " + Num(t.R[i, 2]));
            sb.AppendLine("T " + Num(t.T[0]) + " " + Num(t.T[1]) + " " + Num(t.T[2]));
            sb.AppendLine("*");
            File.WriteAllText(LocalPath(fileName), sb.ToString());
        }

        private static Transform TransformFromMatrix(double[,] r, double[] t) => new TransformClass { R = r, T = t };
    }
}
