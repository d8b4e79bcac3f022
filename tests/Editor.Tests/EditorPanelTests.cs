/*
 * Drives the editor's jobs end to end through EditorRun. Each test builds a fresh run folder,
 * presses menu buttons or the buttons of the windows they open, and sends mousemove calls through
 * the engine's scene window. It then checks the scene nodes, the files written, the captured
 * message-box texts and the console output. Expected heights are read again from the course's
 * terrain file through ObjectTerrain, so the checks follow the terrain and not fixed numbers. One
 * test instead launches the built program under mono and waits for its main-loop line. StandInPeek
 * reads private Node fields that the public calls don't expose.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Unigine;
using Xunit;

namespace EditorTests
{
    /// <summary>
    /// The Editor panel's jobs, each run as a user would: menu buttons, the windows they open and the
    /// stand-in window's mousemove calls, against the sample course (hole 1: tee 1100,2100, pin
    /// 1500,2400, origin 1000,2000, so local tee 100,100 and pin 500,400).
    /// </summary>
    public class EditorPanelTests
    {
        /// <summary>
        /// Three decimals with the invariant culture give the form the CSV files use: 100f becomes
        /// "100.000", whatever the thread's culture is.
        /// </summary>
        static string F(float f) { return f.ToString("0.000", CultureInfo.InvariantCulture); }

        [Fact]
        public void StartReadsTheCourseAndWritesLocalTeesAndPinsFromTheTerrain()
        {
            // These are declared outside the using block so the values outlive the run; the run's
            // Dispose deletes the folder.
            string sLocal;
            float fTee, fPin;
            using (var run = new EditorRun(false))
            {
                // The program goes into a bin folder beside the course's data folder, so the
                // engine's default data path (..\data beside the program) resolves to
                // <course>\data without a -data_path argument.
                string sBin = Path.Combine(run.Course, "bin");
                Directory.CreateDirectory(sBin);
                foreach (string s in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory))
                    File.Copy(s, Path.Combine(sBin, Path.GetFileName(s)));
                // The executable is named explicitly and run under mono with the run folder as its
                // working directory, so the D: paths made by the run-folder script resolve inside
                // it.
                var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(sBin, "Editor_x64.exe") + "\"")
                { UseShellExecute = false, RedirectStandardOutput = true, WorkingDirectory = run.Run };
                // MONO_IOMAP=all lets mono open the Windows-style paths the program uses on this
                // file system.
                psi.EnvironmentVariables["MONO_IOMAP"] = "all";
                sLocal = Path.Combine(run.Course, "RAWDATA", "LiveData", "LocalHolesAndTees.csv");
                string sOut = "";
                using (Process p = Process.Start(psi))
                {
                    // Output lines arrive on a reader thread while the loop below reads sOut, so
                    // each append is taken under a lock; psi only serves as the lock object.
                    p.OutputDataReceived += (s, e) => { lock (psi) sOut += e.Data + "\n"; };
                    p.BeginOutputReadLine();
                    // This polls every 100 ms for at most 300 tries, about 30 s. The process is
                    // then killed whether or not the line came, and the assert below tells the two
                    // cases apart.
                    for (int i = 0; i < 300 && !sOut.Contains("Start Main Loop"); i++) Thread.Sleep(100);
                    p.Kill();
                }
                Assert.Contains("Start Main Loop", sOut);
                // Local tee 100,100 and pin 500,400 are the world points less the origin
                // 1000,2000. The heights are taken from the terrain there.
                fTee = run.Height(100, 100);
                fPin = run.Height(500, 400);
                // The first line is hole number, tee x,y,z, then pin x,y,z, all with three
                // decimals.
                Assert.Equal("1,100.000,100.000," + F(fTee) + ",500.000,400.000," + F(fPin), File.ReadAllLines(sLocal)[0]);
            }
        }

        [Fact]
        public void StartsCleanupRemovesOnlyPathSegmentsAndHidesTheAimPoint()
        {
            using (var run = new EditorRun())
            {
                Assert.NotNull(EditorRun.Node("Flt0-1"));
                // The two calls run in this order, then the named nodes are checked.
                EditorRun.Call("RemoveDynamicEntities");
                EditorRun.Call("ShowAimPoint", "");
                Assert.Null(EditorRun.Node("Flt0-1"));
                Assert.Null(EditorRun.Node("SyvatroFlt0-0"));
                Assert.Null(EditorRun.Node("Putt2"));
                Assert.Null(EditorRun.Node("PuttSec1"));
                Assert.Null(EditorRun.Node("AimPointNodePutt0"));
                // PuttBall1 and PuttCam1 share the Putt prefix with removed nodes but must
                // survive, so the removal is narrower than a prefix match on "Putt".
                Assert.NotNull(EditorRun.Node("PuttBall1"));
                Assert.NotNull(EditorRun.Node("PuttCam1"));
                Assert.False(EditorRun.Node("AimPoint").Enabled());
            }
        }

        [Fact]
        public void MenuRestoresItsSavedPlaceAndSavesItOnClose()
        {
            // The run opens without the menu, so the settings can be appended before LoadMainMenu
            // first reads them.
            using (var run = new EditorRun(false))
            {
                string sSettings = Path.Combine(run.Data, "CourseSettings.TXT");
                // The settings are appended with \n endings, so the course's existing settings
                // stay in place ahead of the new keys.
                File.AppendAllText(sSettings, "frmMySideMenu_LEFT=321\nfrmMySideMenu_TOP=45\n");
                EditorRun.Call("LoadMainMenu");
                Assert.Equal(new System.Drawing.Point(321, 45), run.Menu.Location);
                // Moving the window and closing it must write the new place back, replacing the
                // loaded 321,45.
                run.Menu.Location = new System.Drawing.Point(200, 150);
                run.Menu.Close();
                Assert.Contains("frmMySideMenu_LEFT=200", File.ReadAllLines(sSettings));
                Assert.Contains("frmMySideMenu_TOP=150", File.ReadAllLines(sSettings));
            }
        }

        [Fact]
        public void InitialiseWorldAddsTheTerrainNode()
        {
            using (var run = new EditorRun())
            {
                // Nodes are appended in order, so the first node button1 adds sits at the old
                // count.
                int iBefore = Editor.get().getNumNodes();
                run.ClickMenu("button1");
                Node n = Editor.get().getNode(iBefore);
                Assert.Equal("MainTerrain", n.getName());
                Assert.IsType<ObjectTerrain>(n);
                // The program's _myTer field must hold that same object and not a copy or a lookup
                // by name.
                Assert.Same(n, EditorRun.Get("_myTer"));
            }
        }

        [Fact]
        public void AddCamerasPutsEachCamera10mBehindItsTeeLookingAtTheFlag()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                run.ClickMenu("btnAddTees");
                // Tee 100,100 to pin 500,400 is a 3-4-5 line: 10 m back is 92,94.
                vec3 v = EditorRun.At("Cam1");
                // The unit direction tee to pin is (400,300)/500 = (0.8,0.6); 10 m back subtracts
                // (8,6) from 100,100.
                Assert.Equal(92f, v.x, 2);
                Assert.Equal(94f, v.y, 2);
                // The camera height is 10 m above the terrain under its own spot, not above the
                // tee.
                Assert.Equal(run.Height(92, 94) + 10, v.z, 2);
                Assert.Equal("Cameras", EditorRun.Node("Cam1").nParentName());
                mat4 t = EditorRun.Node("Cam1").getWorldTransform();
                // The camera looks down its -Z axis, toward the flag.
                Assert.True(-t.m02 * 4 - t.m12 * 3 > 0);
                // The message text comes from a box that EditorRun's timer closed and recorded.
                Assert.Contains("Cameras Done", run.Messages);
            }
        }

        [Fact]
        public void BatchTreePlacementPutsTreesEitherSideOfEachHole()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                run.ClickMenu("btnTreePlacement");
                // Side of the hole 1 line (tee 100,100 toward 500,400) of the first two trees.
                vec3 a = EditorRun.At("Tree1"), b = EditorRun.At("Tree2");
                // This is the 2D cross product of the offset from the tee with the hole direction
                // (4,3), up to its sign. For example, a tree at 100,150 gives 0 - 200 = -200.
                float fA = (a.x - 100) * 3 - (a.y - 100) * 4, fB = (b.x - 100) * 3 - (b.y - 100) * 4;
                // A negative product means the two trees lie on opposite sides of the line.
                Assert.True(fA * fB < 0);
                // Dividing by |(4,3)| = 5 gives the distance from the line: the -200 above is 40
                // m, which would fail this 50 m minimum.
                Assert.True(Math.Abs(fA) / 5 >= 50 && Math.Abs(fB) / 5 >= 50);
                // Trees stand on the terrain at their own x,y.
                Assert.Equal(run.Height(a.x, a.y), a.z, 2);
                Assert.Contains("Flag Done", run.Messages);
            }
        }

        [Fact]
        public void UpdateTeesAndPinsRewritesLocalTeesAndPutsEachFlagOnItsPin()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                run.ClickMenu("btnAddPins");
                string[] lines = File.ReadAllLines(Path.Combine(run.Course, "RAWDATA", "LiveData", "LocalHolesAndTees.csv"));
                // The button rewrites the whole file; the second line must carry hole 2 with local
                // tee 550,450.
                Assert.Equal(3, lines.Length);
                Assert.StartsWith("2,550.000,450.000,", lines[1]);
                vec3 v = EditorRun.At("Flag_10");
                // Flag_10 is checked in world coordinates at 1100,600, with its height taken from
                // the terrain there.
                Assert.Equal(new[] { 1100f, 600f, run.Height(1100, 600) }, new[] { v.x, v.y, v.z });
                Assert.Contains("Tees & Pins Done", run.Messages);
            }
        }

        [Fact]
        public void LoadAerialCutsTilesThenTakesTheQuickPath()
        {
            using (var run = new EditorRun())
            {
                // An aerial in quarters: red and green on top (north), blue and yellow below.
                using (var bmp = new Bitmap(64, 64))
                {
                    using (Graphics g = Graphics.FromImage(bmp))
                    {
                        g.FillRectangle(Brushes.Red, 0, 0, 32, 32);
                        g.FillRectangle(Brushes.Lime, 32, 0, 32, 32);
                        g.FillRectangle(Brushes.Blue, 0, 32, 32, 32);
                        g.FillRectangle(Brushes.Yellow, 32, 32, 32, 32);
                    }
                    // The image is saved as PNG under the .jpg name the program looks for; Bitmap
                    // decodes by content, not by extension.
                    bmp.Save(Path.Combine(run.Course, "RAWDATA", "Aerial", "unigineApp.jpg"), ImageFormat.Png);
                }
                run.ClickMenu("button1");
                run.ClickMenu("btnLoadAerial");
                string sTiles = Path.Combine(run.Data, "Tiles");
                Assert.Equal(17, Directory.GetFiles(sTiles, "*.dds").Length);
                // Surface 00x00 is the south-west corner, 03x03 the north-east.
                using (var sw = new Bitmap(Path.Combine(sTiles, "00x00.dds")))
                using (var ne = new Bitmap(Path.Combine(sTiles, "03x03.dds")))
                {
                    // The centre pixel of each tile is sampled, and loose thresholds allow for
                    // colour loss in the saved tiles.
                    Color c = sw.GetPixel(128, 128), d = ne.GetPixel(128, 128);
                    // The south-west tile must come from the image's bottom-left quarter, blue,
                    // and the north-east tile from the top-right, lime green, so rows are flipped
                    // from image order.
                    Assert.True(c.B > 200 && c.R < 60 && c.G < 60, "south-west " + c);
                    Assert.True(d.G > 200 && d.R < 60 && d.B < 60, "north-east " + d);
                }
                Assert.Contains("Aerial Applied", run.Messages);
                // A second click with the tiles already present must take the quick path and
                // report it as such.
                run.ClickMenu("btnLoadAerial");
                Assert.Contains("Aerial Quickly Applied", run.Messages);
            }
        }

        [Fact]
        public void LoadSrtmMaterialsThenMeshesPlacesEachMeshWithItsMaterial()
        {
            using (var run = new EditorRun())
            {
                // Materials must exist before the meshes that use them are imported, so the two
                // buttons run in this order.
                run.ClickMenu("btnLoadSRTMterrain");
                Assert.NotNull(Materials.get().findMaterial("SRTM2x2"));
                run.ClickMenu("btnLoadSRTMAerial");
                // Each mesh gets the material of the same name on surface 0 and is placed at the
                // origin.
                Assert.Equal("SRTM2x2", ((ObjectMeshStatic)EditorRun.Node("SRTM2x2")).getMaterialName(0));
                Assert.Equal(new[] { 0f, 0f, 0f }, new[] { EditorRun.At("SRTM2x2").x, EditorRun.At("SRTM2x2").y, EditorRun.At("SRTM2x2").z });
                Assert.Contains("1 SRTM Materials Created", run.Messages);
                Assert.Contains("1 SRTM Meshes Imported", run.Messages);
            }
        }

        [Fact]
        public void DisplayEditorUiRunsEditorQuitAndLoad()
        {
            using (var run = new EditorRun())
            {
                CheckBox chk = EditorRun.Find<CheckBox>(run.Menu, "chkEditorUI");
                // Unchecking and checking the box each send a console command, which the run
                // captures from Console.Out.
                chk.Checked = false;
                Assert.Contains("Console: editor_quit", run.Output.ToString());
                chk.Checked = true;
                // EndsWith proves editor_load is the latest command, sent after the editor_quit
                // above.
                Assert.EndsWith("Console: editor_load\n", run.Output.ToString());
            }
        }

        [Fact]
        public void TreePlacementPlantsTheChosenTreeWhereClickedUntilTheWindowCloses()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                // Clicks must be turned on before the planter opens, or mousemove calls are
                // ignored.
                run.SetMouseClicks(true);
                run.ClickMenu("btnManualTreePlacement");
                Form frm = EditorRun.Window("frmPlanter");
                ListBox lst = EditorRun.Find<ListBox>(frm, "lstTrees");
                // The list is sorted before comparing, so only the set of offered trees matters,
                // not its order.
                Assert.Equal(new[] { "Broadleaf_Wide", "Conifer_Tall", "PBMastersFlag" }, lst.Items.Cast<string>().OrderBy(s => s));
                lst.SelectedItem = "Conifer_Tall";
                EditorRun.Find<NumericUpDown>(frm, "numScale").Value = 2;
                EditorRun.Find<NumericUpDown>(frm, "numRotation").Value = 90;
                int iBefore = Editor.get().getNumNodes();
                // Mode 1 with a vertical ray from z 500 down to -500 at 300,250 picks the terrain
                // point below.
                run.MouseMove(1, "300,250,500", "300,250,-500");
                Node tree = Editor.get().getNode(iBefore);
                Assert.StartsWith("Tree", tree.getName());
                Assert.EndsWith("Conifer_Tall.node", ((NodeReference)tree).FileName());
                mat4 t = tree.getWorldTransform();
                // The translation column must be the clicked x,y with the terrain height there.
                Assert.Equal(new[] { 300f, 250f, run.Height(300, 250) }, new[] { t.m03, t.m13, t.m23 });
                // Scale 2 gives column 0 a length of 2.
                Assert.Equal(2f, (float)Math.Sqrt(t.m00 * t.m00 + t.m10 * t.m10), 3);
                // A 90° turn moves the X axis onto +Y, so m10 = 2·sin 90° = 2 and m00 is about 0.
                Assert.Equal(2f, t.m10, 3);
                frm.Close();
                // Once the planter is closed, a click must add no node.
                run.MouseMove(1, "300,250,500", "300,250,-500");
                Assert.Equal(iBefore + 1, Editor.get().getNumNodes());
            }
        }

        [Fact]
        public void MouseClicksOffIgnoresClicksAndOnPassesThem()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                run.ClickMenu("btnManualTreePlacement");
                int iBefore = Editor.get().getNumNodes();
                // EditorRun starts with _bProcessMouseMoves false, so this click is dropped until
                // the box is checked.
                run.MouseMove(1, "300,250,500", "300,250,-500");
                Assert.Equal(iBefore, Editor.get().getNumNodes());
                run.SetMouseClicks(true);
                run.MouseMove(1, "300,250,500", "300,250,-500");
                Assert.Equal(iBefore + 1, Editor.get().getNumNodes());
                run.SetMouseClicks(false);
                run.MouseMove(1, "300,250,500", "300,250,-500");
                Assert.Equal(iBefore + 1, Editor.get().getNumNodes());
            }
        }

        [Fact]
        public void NodeTweakSelectsTheClickedNodeThenMovesAndDropsIt()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                run.ClickMenu("btnAddPins");
                run.SetMouseClicks(true);
                run.ClickMenu("btnTweak");
                Form frm = EditorRun.Window("frmTweak");
                // A click on the pin at 500,400 must select the flag standing there.
                run.MouseMove(1, "500,400,500", "500,400,-500");
                Assert.Equal("Flag_1", EditorRun.Find<TextBox>(frm, "txtName").Text);
                Assert.Equal("500.000", EditorRun.Find<TextBox>(frm, "txtX").Text);
                EditorRun.Find<TextBox>(frm, "txtX").Text = "510";
                EditorRun.Find<TextBox>(frm, "txtZ").Text = "99";
                // Move takes X and Z from the boxes; Y keeps 400 because its box was left as
                // filled in.
                run.Click(frm, "btnMove");
                Assert.Equal(new[] { 510f, 400f, 99f }, new[] { EditorRun.At("Flag_1").x, EditorRun.At("Flag_1").y, EditorRun.At("Flag_1").z });
                run.Click(frm, "btnDrop");
                // Drop puts the flag back on the terrain at its moved x,y.
                Assert.Equal(run.Height(510, 400), EditorRun.At("Flag_1").z, 3);
            }
        }

        [Fact]
        public void FlyThroughDirectorTakesKeyFramesFromClicksAndSavesTheTrack()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                run.SetMouseClicks(true);
                run.ClickMenu("btnDefineCam");
                Form frm = EditorRun.Window("frmTrackRecord");
                // Mode 0 clicks add key frames at their first point; the second point is sent as
                // zero.
                run.MouseMove(0, "300,300,80", "0,0,0");
                run.MouseMove(0, "420,380,60", "0,0,0");
                // A mode 1 click sets the focal target, placed 1 m above the terrain at the
                // clicked point and shown.
                run.MouseMove(1, "500,400,500", "500,400,-500");
                vec3 v = EditorRun.At("FocalTarget");
                Assert.Equal(new[] { 500f, 400f }, new[] { v.x, v.y });
                Assert.Equal(run.Height(500, 400) + 1, v.z, 3);
                Assert.True(EditorRun.Node("FocalTarget").Enabled());
                EditorRun.Find<TextBox>(frm, "txtTrackName").Text = "Hole1Fly";
                run.Click(frm, "btnSave");
                string sTrack = File.ReadAllText(Path.Combine(run.Data, "Tracks", "Hole1Fly.track"));
                // The key list must follow the FlyingCam node name on the next line;
                // Environment.NewLine makes the check match the platform's line break.
                Assert.Contains("name=\"FlyingCam\">" + Environment.NewLine + "<keys_x>", sTrack);
                // Each key-frame and target x is written with three decimals.
                Assert.Contains(">300.000</key>", sTrack);
                Assert.Contains(">420.000</key>", sTrack);
                Assert.Contains(">500.000</key>", sTrack);
                EditorRun.Find<CheckBox>(frm, "chkShowFocalTarget").Checked = true;
                // The box is checked then unchecked so that turning it off is tested from the on
                // state.
                EditorRun.Find<CheckBox>(frm, "chkShowFocalTarget").Checked = false;
                Assert.False(EditorRun.Node("FocalTarget").Enabled());
            }
        }

        [Fact]
        public void AnimateFlyThroughLoadsTracksAndShotsAndPlaysAtTheJoystickNudgedSpeed()
        {
            // The stick values are read from this temporary file, named through JOYSTICK_FILE; the
            // finally block clears the name and deletes the file for later tests.
            string sStick = Path.GetTempFileName();
            File.WriteAllText(sStick, "32767 32767 0");
            Environment.SetEnvironmentVariable("JOYSTICK_FILE", sStick);
            try
            {
                using (var run = new EditorRun())
                {
                    run.ClickMenu("button1");
                    run.ClickMenu("btnAnimate");
                    Form frm = EditorRun.Window("frmPlayback");
                    ListBox lst = EditorRun.Find<ListBox>(frm, "lstTracks");
                    Assert.Contains("SampleFlyThrough.track", lst.Items.Cast<string>());
                    lst.SelectedItem = "SampleFlyThrough.track";
                    run.Click(frm, "btnLoadFlyThrough");
                    // One engine update is run before the status line is read.
                    Engine.get().update();
                    Assert.Contains("SampleFlyThrough.track loaded", run.EngineStatus());
                    Assert.Contains("Camera: FlyingCam", run.Output.ToString());

                    run.Click(frm, "btnLoadShot");
                    // The shot's nodes stop at ShotNode49, and the written track names that node.
                    Assert.NotNull(EditorRun.Node("ShotNode49"));
                    Assert.Null(EditorRun.Node("ShotNode50"));
                    Assert.Contains("name=\"ShotNode49\"", File.ReadAllText(Path.Combine(run.Data, "Tracks", "AnimateShot.track")));
                    Engine.get().update();
                    Assert.Contains("AnimateShot.track loaded, 0.98 s", run.EngineStatus());

                    // At half speed the 1 s fly-through takes 2 s; the stick pushed right nudges it up.
                    run.Click(frm, "btnLoadFlyThrough");
                    NumericUpDown num = EditorRun.Find<NumericUpDown>(frm, "numSpeed");
                    num.Value = 0.5m;
                    run.Click(frm, "btnPlay");
                    Engine.get().update();
                    Assert.Contains("Playing", run.EngineStatus());
                    // The status ends with the value the registered getplaybackspeed extern
                    // returned, which comes from numSpeed.
                    Assert.EndsWith("getplaybackspeed returned 0.5", run.EngineStatus());
                    // Per the comment above, this value pushes the stick right.
                    File.WriteAllText(sStick, "65535 32767 0");
                    // Updates run every 20 ms for at most 50 tries, about 1 s, until the speed box
                    // changes.
                    for (int i = 0; i < 50 && num.Value == 0.5m; i++)
                    {
                        Thread.Sleep(20);
                        Engine.get().update();
                    }
                    // Writing back the starting values stops further nudges before the final
                    // checks.
                    File.WriteAllText(sStick, "32767 32767 0");
                    Assert.True(num.Value > 0.5m);
                    Engine.get().update();
                    // "0.###" drops trailing zeros, to match how the returned speed is shown.
                    Assert.EndsWith("getplaybackspeed returned " + num.Value.ToString("0.###", CultureInfo.InvariantCulture), run.EngineStatus());
                }
            }
            finally
            {
                Environment.SetEnvironmentVariable("JOYSTICK_FILE", null);
                File.Delete(sStick);
            }
        }

        [Fact]
        public void PlaybackLoadsANamedTrackForOtherWindowsAndResetsTheFlightToTheStart()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("btnAnimate");
                var frm = (Editor_x64.frmPlayback)EditorRun.Window("frmPlayback");
                // Loading a track by name must also select it in the list, as other windows rely
                // on.
                frm.ExLoadTrack("SampleFlyThrough.track");
                Engine.get().update();
                Assert.Contains("SampleFlyThrough.track loaded, 1.00 s", run.EngineStatus());
                Assert.Equal("SampleFlyThrough.track", EditorRun.Find<ListBox>(frm, "lstTracks").SelectedItem);
                frm.ResetFlight();
                // Resetting runs the world function with 0, spelled as the program spells it.
                Assert.Contains("runWorldFunction MyStartAnimiationPlayback(0)", run.Output.ToString());
            }
        }

        [Fact]
        public void DbLooksUpPlayersAndLocalTeesAndPins()
        {
            using (var run = new EditorRun())
            {
                run.ClickMenu("button1");
                run.ClickMenu("btnAddPins");
                // The DB type is reached by name through reflection and its static methods are
                // invoked the same way.
                Type db = typeof(Editor_x64.frmMySideMenu).Assembly.GetType("Editor_x64.DB");
                Func<string, object[], object> call = (s, a) => db.GetMethod(s).Invoke(null, a);
                Assert.Equal("T.ARCHER", call("GetPlayerShortName", new object[] { "1" }));
                Assert.Equal("K.SATO", call("GetPlayerShortName", new object[] { "12" }));
                // An unknown player id gives "UNK", while ids 1 and 12 map to short names from the
                // course data.
                Assert.Equal("UNK", call("GetPlayerShortName", new object[] { "7" }));
                // The expected heights pass through F and back, so they match the three decimals
                // the CSV keeps.
                float zTee = float.Parse(F(run.Height(100, 100)), CultureInfo.InvariantCulture);
                float zPin = float.Parse(F(run.Height(500, 400)), CultureInfo.InvariantCulture);
                // Invoke copies the method's ref and out results back into this array, so the args
                // are compared after the call.
                object[] args = { "1", 0f, 0f, 0f };
                Assert.True((bool)call("GetLOCALTeeLocation", args));
                Assert.Equal(new object[] { "1", 100f, 100f, zTee }, args);
                args = new object[] { "1", 0f, 0f, 0f };
                call("GetLOCALPinLocation", args);
                Assert.Equal(new object[] { "1", 500f, 400f, zPin }, args);
                // Hole 5 has no pin line, so the lookup returns false.
                Assert.False((bool)call("GetLOCALPinLocation", new object[] { "5", 0f, 0f, 0f }));
                // Written with a point under a comma culture too.
                CultureInfo ci = System.Threading.Thread.CurrentThread.CurrentCulture;
                // de-DE writes decimals with a comma, so a result still using points proves the
                // output ignores the thread culture.
                System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
                // The expected point is the tee-pin midpoint: (100+500)/2 = 300 and (100+400)/2 =
                // 250, with z the mean of both heights.
                try { Assert.Equal("300.000,250.000," + F((zTee + zPin) / 2f), call("GetLOCALPlayerLocation", new object[] { "1", "1", "1" })); }
                finally { System.Threading.Thread.CurrentThread.CurrentCulture = ci; }
            }
        }
    }

    /// <summary>
    /// These extensions read private fields of the engine's nodes through reflection, for state the
    /// public calls don't return.
    /// </summary>
    static class StandInPeek
    {
        /// <summary>
        /// Only non-public instance fields are looked up.
        /// </summary>
        const System.Reflection.BindingFlags In = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
        public static bool Enabled(this Node n) { return (bool)typeof(Node).GetField("bEnabled", In).GetValue(n); }
        /// <summary>
        /// A node without a parent gives null here, not an exception.
        /// </summary>
        public static string nParentName(this Node n) { return ((Node)typeof(Node).GetField("nParent", In).GetValue(n))?.getName(); }
        public static string FileName(this NodeReference n) { return (string)typeof(NodeReference).GetField("sFile", In).GetValue(n); }
    }
}
