using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Unigine;
using Xunit;

// The editor keeps its state in statics (as the program does), so its tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace EditorTests
{
    /// <summary>
    /// The editor on the Unigine stand-in, in a temporary run folder made by scripts/run-folder.sh
    /// (so D:\ paths resolve there): the course folder and engine start as Main sets them, the
    /// world script's externs registered as Main does, the side menu opened by the program's
    /// LoadMainMenu. Message boxes are closed as they open and their texts kept in Messages;
    /// console output is kept in Output. Dispose closes every window and deletes the folder.
    /// </summary>
    public sealed class EditorRun : IDisposable
    {
        const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;
        public static readonly Type App = typeof(Editor_x64.frmMySideMenu).Assembly.GetType("UnigineApp");
        public readonly string Run, Course, Data;
        public readonly List<string> Messages = new List<string>();
        public readonly StringWriter Output = new StringWriter();
        readonly string _sOldDir;
        readonly TextWriter _oldOut;
        readonly Timer _tmrMessages = new Timer { Interval = 20 };

        public static string Top
        {
            get
            {
                string s = AppDomain.CurrentDomain.BaseDirectory;
                while (!File.Exists(Path.Combine(s, "GolfBroadcast.sln"))) s = Path.GetDirectoryName(s.TrimEnd('/'));
                return s;
            }
        }

        public EditorRun(bool bOpenMenu = true)
        {
            Run = Path.Combine(Path.GetTempPath(), "editor-" + Guid.NewGuid().ToString("N"));
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(Top, "scripts", "run-folder.sh") + "\"") { UseShellExecute = false, RedirectStandardOutput = true };
            psi.EnvironmentVariables["RUN_FOLDER"] = Run;
            using (Process p = Process.Start(psi)) { p.StandardOutput.ReadToEnd(); p.WaitForExit(); }
            Course = Path.Combine(Run, "D:", "my UniGen Projects", "unigineApp");
            Data = Path.Combine(Course, "data");
            _sOldDir = Environment.CurrentDirectory;
            Environment.CurrentDirectory = Run;
            _oldOut = System.Console.Out;
            System.Console.SetOut(Output);
            _tmrMessages.Tick += (s, e) => CloseMessageBoxes();
            _tmrMessages.Start();

            Set("_sCourseRootPath", Course);
            Set("_sCourseName", "unigineApp");
            Set("_myTer", null);
            Set("_iClickMode", 0);
            Set("_bProcessMouseMoves", false);
            Call("LoadCoordSys");
            Call("LoadCourseVariables");
            Interpreter.addExternFunction("mousemove", (Interpreter.Function3)Delegate.CreateDelegate(typeof(Interpreter.Function3), App.GetMethod("mouse_move", Any)), "");
            Interpreter.addExternFunction("getplaybackspeed", (Interpreter.Function1d)Delegate.CreateDelegate(typeof(Interpreter.Function1d), App.GetMethod("get_playback_speed", Any)), "");
            Engine.init(16397, new[] { "-data_path", Data }, "", "");
            if (bOpenMenu) Call("LoadMainMenu");
        }

        public static object Call(string sName, params object[] args)
        {
            MethodInfo m = App.GetMethods(Any).First(x => x.Name == sName && x.GetParameters().Length == args.Length);
            return m.Invoke(null, args);
        }

        public static object Get(string sField) { return App.GetField(sField, Any).GetValue(null); }
        public static void Set(string sField, object o) { App.GetField(sField, Any).SetValue(null, o); }

        public Editor_x64.frmMySideMenu Menu { get { return (Editor_x64.frmMySideMenu)Get("_myMenu"); } }

        /// <summary>An open window of the program by its name (or the stand-in's by its title).</summary>
        public static Form Window(string sName)
        {
            return Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Name == sName || f.Text == sName);
        }

        public static T Find<T>(Control c, string sName) where T : Control { return (T)c.Controls.Find(sName, true).Single(); }

        public void Click(Control c, string sButton)
        {
            Find<Button>(c, sButton).PerformClick();
            Application.DoEvents();
        }

        /// <summary>A menu button: its panel (Editor or In-Play) is chosen first, as a user would.</summary>
        public void ClickMenu(string sButton)
        {
            Find<RadioButton>(Menu, Find<Button>(Menu, sButton).Parent.Name == "panelPlay" ? "radioPlay" : "radioEditor").Checked = true;
            Click(Menu, sButton);
        }

        public void SetMouseClicks(bool bOn) { Find<CheckBox>(Menu, "chkMouseClicks").Checked = bOn; }

        /// <summary>The stand-in window's "Send mousemove" with the mode and points a tester types.</summary>
        public void MouseMove(int iMode, string sP0, string sP1)
        {
            Form w = Window("Unigine stand-in: scene");
            List<Control> all = Flatten(w).ToList();
            all.OfType<ComboBox>().Single().Text = iMode.ToString();
            TextBox[] boxes = all.OfType<TextBox>().ToArray();
            boxes[0].Text = sP0;
            boxes[1].Text = sP1;
            all.OfType<Button>().Single(b => b.Text == "Send mousemove").PerformClick();
            Application.DoEvents();
        }

        /// <summary>The stand-in window's status line (camera, editor UI, playback).</summary>
        public string EngineStatus()
        {
            return Flatten(Window("Unigine stand-in: scene")).OfType<Label>().Single(l => l.Dock == DockStyle.Bottom).Text;
        }

        static IEnumerable<Control> Flatten(Control c)
        {
            foreach (Control k in c.Controls)
            {
                yield return k;
                foreach (Control g in Flatten(k)) yield return g;
            }
        }

        public static Node Node(string sName)
        {
            Editor ed = Editor.get();
            int i = ed.findNode(sName);
            return i < 0 ? null : ed.getNode(i);
        }

        public static vec3 At(string sName) { mat4 t = Node(sName).getWorldTransform(); return new vec3(t.m03, t.m13, t.m23); }

        /// <summary>The sample terrain's height, read from the course's .TER by the stand-in.</summary>
        public float Height(float x, float y)
        {
            ObjectTerrain ter = ObjectTerrain.create();
            ter.loadTerrain(Path.Combine(Data, "unigineApp.TER"));
            return ter.getHeight(x, y);
        }

        void CloseMessageBoxes()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                if (f.GetType().Name != "MessageBoxForm") continue;
                Messages.Add((string)f.GetType().GetField("msgbox_text", Any).GetValue(f));
                f.Close();
            }
        }

        public void Dispose()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Reverse().ToList()) f.Close();
            Engine.shutdown();
            Application.DoEvents();
            _tmrMessages.Dispose();
            System.Console.SetOut(_oldOut);
            Environment.CurrentDirectory = _sOldDir;
            try { Directory.Delete(Run, true); } catch (IOException) { }
        }
    }
}
