// Stand-in for the Unigine engine (not the engine): the engine loop, the world-script bridge
// (extern functions, world functions, console) and the stand-in's one window. There is no world
// script: the window sends the calls it would make. "mousemove" goes with the mode and points the
// tester types in; while a track loaded by MyLoadTrack plays after MyStartAnimiationPlayback,
// every frame calls "getplaybackspeed" with the track time, advances the time by the frame's
// seconds times the speed it returns, and shows both, until the track's last key time.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;

namespace Unigine {
    /// <summary>Sets up the native bridge in Unigine; the stand-in has none.</summary>
    public static class Wrapper {
        public static void init() { }
    }

    public static class Log {
        /// <summary>
        /// Writes only to standard output, and adds the trailing newline itself when it is missing;
        /// Unigine's Log also writes to the engine log and leaves ending the line to the caller.
        /// </summary>
        public static void message(string sFormat, params object[] args) { Write("", sFormat, args); }
        public static void warning(string sFormat, params object[] args) { Write("Warning: ", sFormat, args); }

        static void Write(string sPrefix, string sFormat, object[] args) {
            string s = sPrefix + (args.Length == 0 ? sFormat : string.Format(sFormat, args));
            System.Console.Write(s.EndsWith("\n") ? s : s + "\n");
        }
    }

    public class Variable {
        readonly object _v;
        public Variable(string s) { _v = s; }
        public Variable(int i) { _v = i; }
        public Variable(float f) { _v = f; }
        internal Variable(vec3 v) { _v = v; }
        public int getInt() => Convert.ToInt32(_v, CultureInfo.InvariantCulture);
        public float getFloat() => Convert.ToSingle(_v, CultureInfo.InvariantCulture);
        public vec3 getVec3() => (vec3)_v;
        internal string Text => _v is vec3 v ? v.Text() : Convert.ToString(_v, CultureInfo.InvariantCulture);
    }

    /// <summary>Functions of the program that the world script calls by name.</summary>
    public static class Interpreter {
        public delegate void Function3(Variable a0, Variable a1, Variable a2);
        public delegate double Function1d(Variable a0);
        static readonly Dictionary<string, Delegate> _dExterns = new Dictionary<string, Delegate>();

        public static void addExternFunction(string sName, Function3 f, string sArgs) { _dExterns[sName] = f; }
        public static void addExternFunction(string sName, Function1d f, string sArgs) { _dExterns[sName] = f; }

        internal static double Call(string sName, params Variable[] a) {
            if (!_dExterns.TryGetValue(sName, out Delegate d)) throw new InvalidOperationException("no extern function " + sName);
            if (d is Function3 f3) {
                f3(a[0], a[1], a[2]);
                return 0;
            }
            return ((Function1d)d)(a[0]);
        }
    }

    /// <summary>The engine console: commands run on flush and are logged.</summary>
    public class Console {
        static readonly Console _me = new Console();
        readonly List<string> _lPending = new List<string>();
        internal static string sEditorUI = "not loaded";

        Console() { }
        public static Console get() => _me;
        public void run(string sCommand) { _lPending.Add(sCommand); }

        /// <summary>
        /// Unigine's console executes the queued commands; this one only logs them, and its only
        /// other effect is that editor_load and editor_quit switch the status text.
        /// </summary>
        public void flush() {
            foreach (string s in _lPending) {
                Log.message("Console: {0}", s);
                if (s == "editor_load") sEditorUI = "loaded";
                if (s == "editor_quit") sEditorUI = "not loaded";
            }
            _lPending.Clear();
        }
    }

    public class Game {
        static readonly Game _me = new Game();
        internal static Player pCurrent;

        Game() { }
        public static Game get() => _me;
        /// <summary>
        /// Only remembers the player for the status line and logs its name; in Unigine this makes
        /// the player the camera the scene is rendered from.
        /// </summary>
        public void setPlayer(Player p) {
            pCurrent = p;
            Log.message("Camera: {0}", p?.getName());
        }
    }

    public class Engine {
        static Engine _me;
        internal static string sDataPath = "";
        EngineWindow _frm;
        string _sTrack;
        float _fTrackEnd, _fTime;
        bool _bPlaying;
        DateTime _dtLast;

        Engine() { }

        /// <summary>Loads the course's stand-in world (see World.cs) and opens the scene window.</summary>
        public static Engine init(int iVersion, string[] args, string sHomePath, string sProject) {
            // Only -data_path is read from the arguments, and iVersion, sHomePath and sProject are
            // ignored; Unigine's init uses its startup arguments and paths to set up the engine.
            int i = Array.IndexOf(args ?? new string[0], "-data_path");
            string sData = i >= 0 && i + 1 < args.Length ? args[i + 1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "data");
            sDataPath = Path.GetFullPath(sData).TrimEnd('/', '\\');
            Editor.Reset();
            Materials.Reset();
            Game.pCurrent = null;
            string sWorld = Path.Combine(sDataPath, Path.GetFileName(Path.GetDirectoryName(sDataPath)) + ".world");
            if (World.Opens(sWorld)) {
                World.Load(sWorld, sDataPath);
                Log.message("World {0}: {1} nodes, {2} materials", sWorld, Editor.get().getNumNodes(), Materials.get().lMaterials.Count);
            }
            else Log.warning("No world {0}", sWorld);
            _me = new Engine { _frm = new EngineWindow() };
            _me._frm.Show();
            return _me;
        }

        public static Engine get() => _me;
        public bool isDone() => _frm.bClosed;

        /// <summary>One frame: plays the track, if one is playing, then handles the windows' messages.</summary>
        public void update() {
            if (_bPlaying) Play();
            if (!_frm.bClosed) _frm.ShowStatus();
            Application.DoEvents();
        }

        /// <summary>Draws the frame in Unigine; the stand-in draws nothing (its window lists the scene).</summary>
        public void render() { }

        /// <summary>Shows the frame in Unigine; here it paces the loop at about 100 frames a second.</summary>
        public void swap() { Thread.Sleep(10); }

        public static void shutdown() {
            if (_me != null && !_me._frm.bClosed) _me._frm.Close();
            Log.message("Engine shut down");
        }

        /// <summary>
        /// Unigine runs the named world script function and returns its value; here only
        /// MyLoadTrack and MyStartAnimiationPlayback do anything, and any other name returns 0.
        /// </summary>
        public Variable runWorldFunction(Variable vName, Variable a0) => RunWorld(vName, a0);
        public Variable runWorldFunction(Variable vName, Variable a0, Variable a1) => RunWorld(vName, a0, a1);

        /// <summary>Logs the call; MyLoadTrack and MyStartAnimiationPlayback load and start a track.</summary>
        Variable RunWorld(Variable vName, params Variable[] a) {
            Log.message("runWorldFunction {0}({1})", vName.Text, string.Join(", ", a.Select(v => v.Text)));
            if (vName.Text == "MyLoadTrack") return new Variable(LoadTrack(a[0].Text) ? 1 : 0);
            if (vName.Text == "MyStartAnimiationPlayback") {
                if (_sTrack == null) {
                    Log.warning("No track loaded to play");
                    return new Variable(0);
                }
                _fTime = a[0].getFloat();
                _dtLast = DateTime.Now;
                _bPlaying = true;
                return new Variable(1);
            }
            return new Variable(0);
        }

        /// <summary>A track file (its path, or one under the data folder); its end is its last key time.</summary>
        bool LoadTrack(string sTrack) {
            _bPlaying = false;
            _sTrack = null;
            string sFile = World.Opens(sTrack) ? sTrack : Path.Combine(sDataPath, sTrack);
            if (!World.Opens(sFile)) {
                Log.warning("No track {0}", sTrack);
                return false;
            }
            _fTrackEnd = 0;
            foreach (Match m in Regex.Matches(File.ReadAllText(sFile), "time=\"([^\"]*)\"")) {
                if (float.TryParse(m.Groups[1].Value, NumberStyles.Float, CultureInfo.InvariantCulture, out float f))
                    _fTrackEnd = Math.Max(_fTrackEnd, f);
            }
            _sTrack = sTrack;
            _frm.sPlayback = "Track " + sTrack + " loaded, " + _fTrackEnd.ToString("0.00") + " s";
            return true;
        }

        void Play() {
            DateTime dtNow = DateTime.Now;
            double dSeconds = (dtNow - _dtLast).TotalSeconds, dSpeed;
            _dtLast = dtNow;
            try {
                dSpeed = Interpreter.Call("getplaybackspeed", new Variable(_fTime));
            } catch (Exception ex) {
                Log.warning("getplaybackspeed: {0}", ex.Message);
                _bPlaying = false;
                return;
            }
            _fTime += (float)(dSeconds * dSpeed);
            _frm.sPlayback = "Playing " + _sTrack + " at " + _fTime.ToString("0.00") + " of " + _fTrackEnd.ToString("0.00") +
                " s, getplaybackspeed returned " + dSpeed.ToString("0.###");
            if (_fTime > _fTrackEnd) {
                _bPlaying = false;
                _frm.sPlayback += ", ended";
                Log.message("Track {0} ended", _sTrack);
            }
        }
    }

    /// <summary>
    /// The stand-in's window: the scene's nodes and materials (kept current while the engine runs),
    /// and the world script's calls.
    /// </summary>
    class EngineWindow : Form {
        readonly ListView _lvNodes = NewList("Node", "Type", "Enabled", "X", "Y", "Z", "Detail");
        readonly ListView _lvMaterials = NewList("Material", "Library", "Parameters", "Textures");
        readonly ComboBox _cboMode = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 50 };
        readonly TextBox _txtP0 = new TextBox { Text = "0,0,1000", Width = 150 };
        readonly TextBox _txtP1 = new TextBox { Text = "0,0,-1000", Width = 150 };
        readonly Label _lblStatus = new Label { Dock = DockStyle.Bottom, Height = 36 };
        internal bool bClosed;
        internal string sPlayback = "No track";
        DateTime _dtRefreshed;
        List<Node> _lRows = new List<Node>();

        internal EngineWindow() {
            Text = "Unigine stand-in: scene";
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            StartPosition = FormStartPosition.Manual;
            Location = new Point(240, 30);
            Size = new Size(900, 720);
            _cboMode.Items.AddRange(new object[] { "-1", "0", "1" });
            _cboMode.SelectedIndex = 2;
            TabControl tabs = new TabControl { Dock = DockStyle.Fill };
            foreach (ListView lv in new[] { _lvNodes, _lvMaterials }) {
                TabPage page = new TabPage(lv == _lvNodes ? "Nodes" : "Materials");
                page.Controls.Add(lv);
                tabs.TabPages.Add(page);
            }
            Button btnRefresh = new Button { Text = "Refresh", AutoSize = true };
            btnRefresh.Click += (s, e) => RefreshScene();
            Button btnSend = new Button { Text = "Send mousemove", AutoSize = true };
            btnSend.Click += (s, e) => SendMouseMove();
            FlowLayoutPanel bar = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 34 };
            bar.Controls.Add(btnRefresh);
            bar.Controls.Add(new Label { Text = "mousemove mode", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
            bar.Controls.Add(_cboMode);
            bar.Controls.Add(new Label { Text = "p0 x,y,z", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
            bar.Controls.Add(_txtP0);
            bar.Controls.Add(new Label { Text = "p1 x,y,z", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
            bar.Controls.Add(_txtP1);
            bar.Controls.Add(btnSend);
            Controls.Add(tabs);
            Controls.Add(bar);
            Controls.Add(_lblStatus);
            FormClosed += (s, e) => bClosed = true;
            _lvNodes.RetrieveVirtualItem += NodeRow;
            _lvMaterials.RetrieveVirtualItem += MaterialRow;
            RefreshScene();
        }

        static ListView NewList(params string[] columns) {
            ListView lv = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, VirtualMode = true };
            foreach (string s in columns) lv.Columns.Add(s, s == "Detail" || s == "Parameters" ? 300 : 90);
            lv.Columns[0].Width = 180;
            return lv;
        }

        /// <summary>Once a frame: the status line, and the lists every half second.</summary>
        internal void ShowStatus() {
            if ((DateTime.Now - _dtRefreshed).TotalSeconds > .5) RefreshScene();
            string s = "Camera: " + Game.pCurrent?.getName() + "    Editor UI: " + Console.sEditorUI + "\n" + sPlayback;
            if (_lblStatus.Text != s) _lblStatus.Text = s;
        }

        /// <summary>Calls the program's "mousemove" with the mode and the two typed points.</summary>
        void SendMouseMove() {
            try {
                Interpreter.Call("mousemove", new Variable(int.Parse(_cboMode.Text)), new Variable(Point(_txtP0.Text)),
                    new Variable(Point(_txtP1.Text)));
            } catch (Exception ex) {
                Log.warning("mousemove: {0}", ex.Message);
            }
            RefreshScene();
        }

        static vec3 Point(string s) {
            float[] f = World.Floats(s);
            return new vec3(f[0], f[1], f[2]);
        }

        /// <summary>Brings the lists up to the scene: sizes now, visible rows redrawn from it.</summary>
        internal void RefreshScene() {
            List<Node> l = Editor.get().lNodes;
            HashSet<Node> inScene = new HashSet<Node>(l);
            _lRows = new List<Node>();
            foreach (Node n in l) if (n.nParent == null || !inScene.Contains(n.nParent)) AddRows(n, inScene);
            if (_lvNodes.VirtualListSize != _lRows.Count) _lvNodes.VirtualListSize = _lRows.Count;
            if (_lvMaterials.VirtualListSize != Materials.get().lMaterials.Count) _lvMaterials.VirtualListSize = Materials.get().lMaterials.Count;
            _lvNodes.Invalidate();
            _lvMaterials.Invalidate();
            _dtRefreshed = DateTime.Now;
        }

        /// <summary>The node, then the nodes under it, as in a tree.</summary>
        void AddRows(Node n, HashSet<Node> inScene) {
            _lRows.Add(n);
            foreach (Node c in n.lChildren) if (inScene.Contains(c)) AddRows(c, inScene);
        }

        void NodeRow(object sender, RetrieveVirtualItemEventArgs e) {
            Node n = _lRows[e.ItemIndex];
            int iDepth = 0;
            for (Node p = n.nParent; p != null; p = p.nParent) iDepth++;
            vec3 v = n.getWorldTransform().Translation;
            e.Item = new ListViewItem(new[] { new string(' ', 3 * iDepth) + n.sName, n.getTypeName(),
                n.bEnabled ? "1" : "0", v.x.ToString("0.##"), v.y.ToString("0.##"), v.z.ToString("0.##"), n.Detail });
        }

        void MaterialRow(object sender, RetrieveVirtualItemEventArgs e) {
            List<Material> l = Materials.get().lMaterials;
            Material m = e.ItemIndex < l.Count ? l[e.ItemIndex] : null;
            e.Item = new ListViewItem(new[] { m?.sName ?? "", m?.sLibrary ?? "", m?.ParameterText ?? "",
                m == null ? "" : string.Join(" ", m.dTextures.Values) });
        }
    }
}
