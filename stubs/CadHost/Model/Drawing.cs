// Stand-in for the CAD hosts' document: the one plain drawing model that the AutoCAD, ZWCAD and
// nanoCAD names all reach. A drawing opens and saves as a plain text file, one entity a line,
// whatever the file's extension. Not a CAD system.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class Drawing : ZWCAD.ZcadDocument
    {
        /// <summary>The drawings open in the host; the current one is what every host name reaches.</summary>
        public static readonly List<Drawing> OpenDrawings = new List<Drawing>();
        static Drawing current;

        public static Drawing Current
        {
            get { if (current == null) Activate(new Drawing()); return current; }
        }

        internal readonly List<Entity> Items = new List<Entity>();
        internal readonly List<Layer> LayerList = new List<Layer>();
        internal readonly List<string> BlockNames = new List<string>();
        internal int NextHandle = 1;
        readonly EntityCollection modelSpace;
        readonly LayerCollection layers;
        readonly SelectionSetCollection selectionSets;
        Layer activeLayer;

        public Drawing()
        {
            modelSpace = new EntityCollection(this);
            layers = new LayerCollection(this);
            selectionSets = new SelectionSetCollection(this);
            activeLayer = layers.Get("0");
            activeLayer.color = ACAD_COLOR.acWhite;
            FullName = "";
        }

        /// <summary>Makes a drawing the current one of the host.</summary>
        public static Drawing Activate(Drawing d)
        {
            if (!OpenDrawings.Contains(d)) OpenDrawings.Add(d);
            current = d;
            return d;
        }

        /// <summary>Opens a drawing file (an open drawing of the same path is made current again).</summary>
        public static Drawing OpenFile(string path)
        {
            string full = System.IO.Path.GetFullPath(path);
            Drawing open = OpenDrawings.FirstOrDefault(d => d.FullName == full);
            if (open != null) return Activate(open);
            if (!File.Exists(full)) throw new FileNotFoundException("Drawing not found", full);
            var drawing = new Drawing { FullName = full };
            drawing.Read(File.ReadAllLines(full));
            return Activate(drawing);
        }

        // ----- the file: one entity a line -----

        public void Read(IEnumerable<string> lines)
        {
            foreach (string line in lines)
            {
                if (line.Trim().Length == 0) continue;
                string[] fields = line.Split('\t');
                var data = new Dictionary<string, string>();
                foreach (string f in fields.Skip(1))
                {
                    int eq = f.IndexOf('=');
                    if (eq > 0) data[f.Substring(0, eq)] = Unescape(f.Substring(eq + 1));
                }
                switch (fields[0])
                {
                    case "Drawing":
                        string active;
                        if (data.TryGetValue("activelayer", out active)) activeLayer = layers.Get(active);
                        break;
                    case "Layer":
                        layers.Get(data["name"]).Data = data;
                        break;
                    case "Block":
                        if (!BlockNames.Contains(data["name"])) BlockNames.Add(data["name"]);
                        break;
                    case "TextStyle":
                        if (!TextStyleNames.Contains(data["name"])) TextStyleNames.Add(data["name"]);
                        break;
                    default:
                        var e = new Entity(this, fields[0]) { Data = data };
                        int h;
                        if (int.TryParse(e.Handle, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out h) && h >= NextHandle) NextHandle = h + 1;
                        Items.Add(e);
                        break;
                }
            }
        }

        public void Write(TextWriter w)
        {
            w.WriteLine("Drawing\tactivelayer=" + Escape(activeLayer.Name));
            foreach (Layer l in LayerList) w.WriteLine(Line("Layer", l.Data));
            foreach (string b in BlockNames) w.WriteLine("Block\tname=" + Escape(b));
            foreach (string t in TextStyleNames) w.WriteLine("TextStyle\tname=" + Escape(t));
            foreach (Entity e in Items) w.WriteLine(Line(e.ObjectName, e.Data));
        }

        static string Line(string kind, Dictionary<string, string> data)
        {
            return kind + string.Concat(data.Select(kv => "\t" + kv.Key + "=" + Escape(kv.Value)));
        }

        static string Escape(string s)
        {
            return s.Replace("\\", "\\\\").Replace("\t", "\\t").Replace("\r", "\\r").Replace("\n", "\\n");
        }

        static string Unescape(string s)
        {
            var sb = new System.Text.StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] != '\\' || i + 1 == s.Length) { sb.Append(s[i]); continue; }
                char c = s[++i];
                sb.Append(c == 't' ? '\t' : c == 'r' ? '\r' : c == 'n' ? '\n' : c);
            }
            return sb.ToString();
        }

        // ----- the document's names -----

        public string FullName { get; private set; }
        /// <summary>A drawing never saved is named as the hosts name a new one (Drawing1.dwg, ...).</summary>
        public string Name { get { return FullName.Length == 0 ? newName : System.IO.Path.GetFileName(FullName); } }
        static int newDrawings;
        /// <summary>
        /// Every Drawing takes the next number, including one then read from a file, so later new
        /// drawings skip numbers; AutoCAD numbers only the drawings it creates new.
        /// </summary>
        readonly string newName = "Drawing" + (++newDrawings) + ".dwg";
        public string Path { get { return FullName.Length == 0 ? "" : System.IO.Path.GetDirectoryName(FullName); } }
        /// <summary>
        /// Turns true at the first save and stays true, since no edit resets it; AutoCAD's Saved is
        /// false again once the drawing changes.
        /// </summary>
        public bool Saved { get; private set; }

        public AcadModelSpace ModelSpace { get { return modelSpace; } }
        public AcadLayers Layers { get { return layers; } }
        public AcadSelectionSets SelectionSets { get { return selectionSets; } }
        public AcadUtility Utility { get { return HostUtility.Instance; } }
        public AcadApplication Application { get { return HostApplication.Instance; } }

        public AcadLayer ActiveLayer
        {
            get { return activeLayer; }
            set { activeLayer = (Layer)value; }
        }

        /// <summary>A drawing never saved goes under its new name into the current folder.</summary>
        public void Save() { SaveAs(FullName.Length == 0 ? Name : FullName); }

        public void SaveAs(string FullFileName, object SaveAsType = null, object vSecurityParams = null)
        {
            string full = System.IO.Path.GetFullPath(FullFileName);
            // SaveAsType and vSecurityParams are ignored and the file is always this plain text,
            // whereas in AutoCAD SaveAsType chooses the format written.
            using (var w = new StreamWriter(full)) Write(w);
            FullName = full;
            Saved = true;
        }

        public void Close(object SaveChanges = null, object FileName = null)
        {
            // A drawing never saved is closed unsaved even when SaveChanges is true and a FileName
            // is given; AutoCAD saves such a drawing under FileName.
            if (SaveChanges is bool && (bool)SaveChanges && FullName.Length > 0) SaveAs(FileName as string ?? FullName);
            OpenDrawings.Remove(this);
            if (current == this) current = OpenDrawings.LastOrDefault();
        }

        public void Activate() { Activate(this); }

        /// <summary>The host's command line: the stand-in only records what was sent.</summary>
        public void SendCommand(string Command)
        {
            // AutoCAD runs the string on its command line; here the drawing is left exactly as it
            // was.
            Console.WriteLine("command: " + Command.Trim());
        }

        /// <summary>Nothing is shown, so nothing needs regenerating.</summary>
        public void Regen(AcRegenType WhichViewports) { }

        internal Layer ActiveLayerOrZero { get { return activeLayer; } }
    }
}
