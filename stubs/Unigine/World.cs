// Stand-in for the Unigine engine (not the engine). What it is: a C# library with the Unigine
// types and members that 004_Editorx64 calls. It keeps the scene in memory (Editor, Node and its
// kinds, Materials), reads terrain heights from a plain .TER file (Terrain.cs), cuts and saves
// images with System.Drawing (Image), writes Log to the console, and Engine.init opens one plain
// window listing the nodes from which a tester sends the world script's calls (Engine.cs).
//
// The world: Engine.init reads <data>\<course>.world, where <data> is the engine's data folder
// (-data_path <folder> among the arguments, else ..\data beside the program, as Unigine does)
// and <course> the name of the folder holding it (e.g. unigineApp\data\unigineApp.world). It is
// the stand-in's own plain text, one node or material a line, not a Unigine world:
//
//   # comment                         blank lines and lines starting with # are skipped
//   <Type> <Name> [key=value ...]     a node, added to the scene in file order. Type is one of
//       NodeDummy NodeReference ObjectMeshStatic ObjectMeshDynamic ObjectTerrain ObjectBillboard
//       PlayerDummy PlayerPersecutor. Keys:
//       parent=<name of an earlier node>  pos=x,y,z (under the parent)  scale=s or sx,sy,sz
//       enabled=0  material=<material of surface 0>  data=<node data>  size=w,h (billboard)
//       file=<file under the data folder: the .node a NodeReference stands for, the .mesh of an
//       ObjectMeshStatic, the .TER of an ObjectTerrain>
//   material <library> <name> [inherit=<earlier material>] [<parameter>=v[,v,v,v] ...]
//       a material: inherit copies that material's parameters, then the listed ones are set or
//       added in order (one value: a slider, four: a colour)
//   {a..b} anywhere in a line repeats the line for each number a to b, put in its place.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace Unigine {
    public class World {
        internal World() { }
        static readonly World _me = new World();
        public static World get() => _me;

        /// <summary>A node for a .node file: a NodeReference to it; null when there is no file.</summary>
        public Node loadNode(string sFile, int iCache) {
            if (!Opens(sFile)) {
                Log.warning("World: no node file {0}", sFile);
                return null;
            }
            return NodeReference.create(sFile);
        }

        internal static void Load(string sFile, string sDataPath) {
            Regex rxRange = new Regex(@"\{(\d+)\.\.(\d+)\}");
            foreach (string sRaw in File.ReadAllLines(sFile)) {
                string sLine = sRaw.Trim();
                if (sLine == "" || sLine.StartsWith("#")) continue;
                Match m = rxRange.Match(sLine);
                int a = m.Success ? int.Parse(m.Groups[1].Value) : 0, b = m.Success ? int.Parse(m.Groups[2].Value) : 0;
                for (int i = a; i <= b; i++) LoadLine(m.Success ? rxRange.Replace(sLine, i.ToString()) : sLine, sDataPath);
            }
        }

        static void LoadLine(string sLine, string sDataPath) {
            string[] f = sLine.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
            if (f[0] == "material") {
                Materials.get().Add(f[1], f[2], f.Skip(3));
                return;
            }
            var kv = f.Skip(2).Select(s => s.Split(new[] { '=' }, 2)).ToDictionary(p => p[0], p => p.Length > 1 ? p[1] : "");
            string sPath = kv.ContainsKey("file") ? Path.Combine(sDataPath, kv["file"]) : "";
            Node n;
            switch (f[0]) {
                case "NodeDummy": n = NodeDummy.create(); break;
                case "NodeReference": n = NodeReference.create(sPath); break;
                case "ObjectMeshStatic": n = sPath == "" ? new ObjectMeshStatic() : ObjectMeshStatic.create(sPath, 0); break;
                case "ObjectMeshDynamic": n = ObjectMeshDynamic.create(1); break;
                case "ObjectTerrain":
                    ObjectTerrain ter = ObjectTerrain.create();
                    ter.loadTerrain(sPath);
                    ter.setTerrainName(kv["file"]);
                    n = ter;
                    break;
                case "ObjectBillboard":
                    float[] wh = Floats(kv.ContainsKey("size") ? kv["size"] : "1,1");
                    n = ObjectBillboard.create(wh[0], wh[1]);
                    break;
                case "PlayerDummy": n = PlayerDummy.create(); break;
                case "PlayerPersecutor": n = new PlayerPersecutor(); break;
                default: throw new FormatException("Unknown node type in world: " + sLine);
            }
            n.setName(f[1]);
            Editor editor = Editor.get();
            if (kv.ContainsKey("parent")) n.setParent(editor.getNode(editor.findNode(kv["parent"])));
            mat4 t = mat4.Identity;
            if (kv.ContainsKey("pos")) {
                float[] p = Floats(kv["pos"]);
                t = MathLib.translate(new vec3(p[0], p[1], p[2]));
            }
            if (kv.ContainsKey("scale")) {
                float[] s = Floats(kv["scale"]);
                t *= MathLib.scale(s.Length < 3 ? new vec3(s[0]) : new vec3(s[0], s[1], s[2]));
            }
            n.setTransform(t);
            if (kv.ContainsKey("enabled")) n.setEnabled(int.Parse(kv["enabled"]));
            if (kv.ContainsKey("material")) ((Object)n).setMaterial(kv["material"], 0);
            if (kv.ContainsKey("data")) n.setData(kv["data"]);
            editor.addNode(n);
        }

        /// <summary>
        /// Whether the file opens. Under Mono's MONO_IOMAP, File.Exists misses Windows paths that
        /// opening them finds, so the stand-in tries to open instead.
        /// </summary>
        internal static bool Opens(string sFile) {
            try {
                using (File.OpenRead(sFile)) return true;
            } catch (Exception) {
                return false;
            }
        }

        internal static float[] Floats(string s) => s.Split(',').Select(ObjectTerrain.ToF).ToArray();
    }
}
