/*
 * Drives the editor's In-Play windows through EditorRun and checks the scene each one changes.
 * Every test calls Start first, which resets the host's static arc and putt node lists and its
 * terrain so that nodes from an earlier test do not remain. A window is opened with its side-menu
 * button and then read back from a static field of frmMySideMenu. The test sets its controls or
 * clicks its buttons and asserts on node flags, transforms, material values and host fields, which
 * the helpers read by reflection. Per-frame host functions such as MultipleArcAnimation are called
 * directly, with sleeps in between, because no frame loop runs.
 */
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Editor_x64;
using Unigine;
using Xunit;

namespace EditorTests
{
/// <summary>
/// The In-Play windows, each job run from the side menu's In-Play panel on the stand-in:
/// the window's control raises its code, the menu maps it, the host's function changes the scene.
/// </summary>
public class InPlayTests
{
    /// <summary>
    /// Public, private, static and instance members together, so one set of flags reaches host
    /// fields and engine internals such as bEnabled or lValues.
    /// </summary>
    const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;

    /// <summary>
    /// The editor as Main leaves it before its loop (terrain found, local tees written), its
    /// host lists emptied of an earlier run's nodes, the menu on its In-Play panel with clicks on.
    /// </summary>
    static EditorRun Start()
    {
        // Each arc list gets a new, empty instance of the type its own field declares, so arcs
        // such as Flt0-1 or SyvatroFlt1-0 from a previous test cannot be found or animated in this
        // one.
        foreach (string s in new[] { "_myArcs", "_mySyvatroArcs" }) EditorRun.Set(s, Activator.CreateInstance(EditorRun.App.GetField(s, Any).FieldType));
        // The putt and aim-line node lists start unset, so every putt test builds its nodes from
        // the file it prepares.
        foreach (string s in new[] { "_MyPuttNodes", "_MyPuttNodes2", "_MyAimLineNodes" }) EditorRun.Set(s, null);
        EditorRun r = new EditorRun();
        // TerrainZ later reads heights from this same field, so the expected heights come from the
        // terrain object the host itself uses.
        EditorRun.Set("_myTer", ObjectTerrain.create(EditorRun.Node("MainTerrain")));
        EditorRun.Call("RemoveDynamicEntities");
        EditorRun.Call("WriteLOCALTeesAndPins");
        // Checking radioPlay shows the panel that holds btnGame, btnPutt and the other buttons
        // that Open clicks.
        EditorRun.Find<RadioButton>(r.Menu, "radioPlay").Checked = true;
        // Without this the host ignores the picks that MouseClick sends, and the click-mode tests
        // would add no point.
        r.SetMouseClicks(true);
        return r;
    }

    /// <summary>A window the side menu holds, opened with its menu button.</summary>
    static T Open<T>(EditorRun r, string sButton, string sField) where T : Form
    {
        // Clicking the button creates or shows the window and stores it in the menu's static field
        // named by sField.
        r.Click(r.Menu, sButton);
        // A wrong field name gives a NullReferenceException from GetValue, and a field of another
        // form type gives an InvalidCastException.
        return (T)typeof(frmMySideMenu).GetField(sField, Any).GetValue(null);
    }

    /// <summary>
    /// Finds a control by its Name, with the search done by EditorRun.Find.
    /// </summary>
    static Control Find(Control f, string s) { return EditorRun.Find<Control>(f, s); }
    /// <summary>
    /// PerformClick raises the button's Click handler just as a user click would.
    /// </summary>
    static void Click(Control f, string s) { ((Button)Find(f, s)).PerformClick(); }
    /// <summary>
    /// Setting Checked raises CheckedChanged only when the value actually changes, so setting a box
    /// to the state it is already in does nothing.
    /// </summary>
    static void Check(Control f, string s, bool b) { ((CheckBox)Find(f, s)).Checked = b; }
    static void Text(Control f, string s, string sText) { Find(f, s).Text = sText; }
    /// <summary>
    /// Reads the engine node's private bEnabled field directly, so the assertion sees the flag the
    /// host set.
    /// </summary>
    static bool On(string s) { return (bool)typeof(Node).GetField("bEnabled", Any).GetValue(EditorRun.Node(s)); }
    static float[] Param(string sMaterial)
    {
        // Materials are looked up by name, for example MyPlayerBill1 or HoleRingMat.
        Material m = Materials.get().findMaterial(sMaterial);
        // Returns the stored value array of the diffuse_color parameter. Color.Red reads back as
        // 1,0,0,1, and tests use entry [3] as the fade level.
        return ((System.Collections.Generic.List<float[]>)typeof(Material).GetField("lValues", Any).GetValue(m))[m.findParameter("diffuse_color")];
    }
    /// <summary>
    /// The field is looked up on the runtime type, so private fields declared on that class itself
    /// are found. A missing name throws a NullReferenceException.
    /// </summary>
    static object Private(object o, string s) { return o.GetType().GetField(s, Any).GetValue(o); }
    /// <summary>
    /// Returns the name of the player held in the engine's static pCurrent, the camera that is
    /// active now.
    /// </summary>
    static string Camera() { return ((Player)typeof(Unigine.Game).GetField("pCurrent", Any).GetValue(null)).getName(); }
    static void MouseClick(EditorRun r, float x, float y)
    {
        // The two points share x and y and lie at z 500 and z -500, a vertical segment that meets
        // the terrain at (x, y). The invariant culture keeps the dot as the decimal separator.
        r.MouseMove(1, string.Format(CultureInfo.InvariantCulture, "{0},{1},500", x, y), string.Format(CultureInfo.InvariantCulture, "{0},{1},-500", x, y));
    }
    /// <summary>
    /// The fourth column of the world matrix is the translation, so m03, m13 and m23 are the world
    /// x, y and z.
    /// </summary>
    static float X(string s) { return EditorRun.Node(s).getWorldTransform().m03; }
    static float Y(string s) { return EditorRun.Node(s).getWorldTransform().m13; }
    static float Z(string s) { return EditorRun.Node(s).getWorldTransform().m23; }
    /// <summary>
    /// For example, TerrainZ(300, 250) is the height the host's own terrain reports at that point.
    /// </summary>
    static float TerrainZ(float x, float y) { return ((ObjectTerrain)EditorRun.Get("_myTer")).getHeight(x, y); }

    // ---- Players

    [Fact]
    public void Players_ListsShortNames()
    {
        using (EditorRun r = Start())
        {
            frmPlayers f = Open<frmPlayers>(r, "btnPlayers", "_frmPlayers");
            // Each item is a player number and a short name separated by a tab, compared in list
            // order.
            Assert.Equal(new[] { "1\tT.ARCHER", "2\tA.LOPEZ", "12\tK.SATO" }, ((ListBox)Find(f, "lstPlayers")).Items.Cast<string>());
        }
    }

    // ---- Game

    static frmGame Game(EditorRun r)
    {
        // Index 0 is the first player, so the nodes and materials each Game test checks end in 1,
        // such as GameBall1 and MyPlayerBill1.
        frmGame f = Open<frmGame>(r, "btnGame", "_frmGame");
        ((ComboBox)Find(f, "cboPlayer")).SelectedIndex = 0;
        return f;
    }

    [Fact]
    public void Game_JumpsToHoleCamera()
    {
        using (EditorRun r = Start())
        {
            // The hole cameras must exist before the jump, or Cam2 cannot become current.
            EditorRun.Call("add_cameras");
            frmGame f = Game(r);
            ((ComboBox)Find(f, "cboHole")).SelectedItem = "2";
            Click(f, "btnJumpCam");
            Assert.Equal("Cam2", Camera());
        }
    }

    [Fact]
    public void Game_TerrainClickAddsPoint()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            // The box is emptied first, so the clicked point is its only text. Trim drops any line
            // break written after it.
            Text(f, "txtPoints", "");
            Click(f, "btnClickMode");
            MouseClick(r, 300, 250);
            Assert.Equal(frmGameXYZ(300, 250, TerrainZ(300, 250)), Find(f, "txtPoints").Text.Trim());
        }
    }

    /// <summary>
    /// Three decimals in the invariant culture, for example 300 becomes "300.000".
    /// </summary>
    static string frmGameXYZ(float x, float y, float z) { return string.Format(CultureInfo.InvariantCulture, "{0:0.000},{1:0.000},{2:0.000}", x, y, z); }

    [Fact]
    public void Game_PreparesArcAndShowsIt()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Text(f, "txtPoints", "100,100,20\r\n130,100,40\r\n160,100,20");
            Click(f, "btnPrepareArc");
            // Flt0-1 is point index 1 of player 0's arc: the middle point, at 130,100,40.
            Assert.Equal(130f, X("Flt0-1"), 2);
            Assert.Equal(40f, Z("Flt0-1"), 2);
            // A flight grows: the same player's arc prepared again with one more point.
            Text(f, "txtPoints", "100,100,20\r\n130,100,40\r\n160,100,20\r\n190,100,5");
            Click(f, "btnPrepareArc");
            // After the second prepare the arc has four points, and index 3 is the new 190,100,5.
            Assert.Equal(190f, X("Flt0-3"), 2);
            Check(f, "chkArc", true);
            // The pause lets time pass before the single frame of animation is run by hand.
            Thread.Sleep(100);
            EditorRun.Call("MultipleArcAnimation");
            Assert.True(On("Flt0-2"));
            Check(f, "chkArc", false);
            Thread.Sleep(100);
            EditorRun.Call("MultipleArcAnimation");
            // With chkArc cleared, the next frame turns the arc segments off again.
            Assert.False(On("Flt0-2"));
        }
    }

    [Fact]
    public void Game_ArcThicknessWidensTheNextArc()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Text(f, "txtValue", "2");
            Click(f, "btnArcThick");
            Text(f, "txtPoints", "100,100,20\r\n130,100,20\r\n160,100,20");
            Click(f, "btnPrepareArc");
            mat4 t = EditorRun.Node("Flt0-1").getWorldTransform();
            // The length of the matrix's first column is the segment's scale across x, which is
            // 0.3 after a thickness of 2.
            Assert.Equal(0.3, Math.Sqrt(t.m00 * t.m00 + t.m10 * t.m10 + t.m20 * t.m20), 3);
            // An empty box is sent as 0.
            Text(f, "txtValue", "");
            Click(f, "btnArcThick");
            // An empty box reads back as 1, the same value the Syvatro window gives for an empty
            // box.
            Assert.Equal(1f, (float)EditorRun.Get("_fltArcThick"));
        }
    }

    [Fact]
    public void Game_BallOnAndOff()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Check(f, "chkBall", true);
            Assert.True(On("GameBall1"));
            Check(f, "chkBall", false);
            Assert.False(On("GameBall1"));
        }
    }

    [Fact]
    public void Game_BillboardFadesInAndOut()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Check(f, "chkBill", true);
            Assert.True(On("GameBill1"));
            // The fade is already complete right after the box changes, with no frame run in
            // between.
            Assert.Equal(1f, Param("MyPlayerBill1")[3]);
            Check(f, "chkBill", false);
            Assert.Equal(0f, Param("MyPlayerBill1")[3]);
        }
    }

    [Fact]
    public void Game_PlacesBallAndBillboardThenResets()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Text(f, "txtPoints", "600,500,0");
            Click(f, "btnPlaceBall");
            // The typed point 600,500 moves both the ball (x 600) and the billboard (y 500).
            Assert.Equal(600f, X("GameBall1"));
            Assert.Equal(500f, Y("GameBill1"));
            // The billboard's first texture is the player's short-name image.
            Assert.EndsWith("T.ARCHER.PNG", (string)((IDictionary)Private(Materials.get().findMaterial("MyPlayerBill1"), "dTextures"))[0]);
            // m00 is the billboard's x scale after placing.
            Assert.Equal(64f, EditorRun.Node("GameBill1").getWorldTransform().m00);
            Click(f, "btnReset");
            // Reset returns the ball to x 500, away from the placed 600, and hides the billboard.
            Assert.Equal(500f, X("GameBall1"));
            Assert.False(On("GameBill1"));
        }
    }

    [Fact]
    public void Game_PlayerOnAndOff()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Check(f, "chkPlayer", true);
            // The player box switches the ball and the billboard together.
            Assert.True(On("GameBall1") && On("GameBill1"));
            Check(f, "chkPlayer", false);
            Assert.False(On("GameBall1") || On("GameBill1"));
        }
    }

    [Fact]
    public void Game_LabelFactors()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Text(f, "txtPoints", "600,500,0");
            Click(f, "btnPlaceBall");
            Text(f, "txtValue", "0.08");
            Click(f, "btnLabelSize");
            Text(f, "txtValue", "1");
            Click(f, "btnLabelHeight");
            // Measured at height factor 1, this becomes the baseline for the factor-3 check that
            // follows.
            float fRaise1 = LabelRaise("GameBill1");
            Text(f, "txtValue", "3");
            Click(f, "btnLabelHeight");
            Assert.Equal(0.08, (double)EditorRun.Get("_dLabelfactor"));
            Assert.True(fRaise1 > 0);
            // The raise grows in proportion to the factor. For example, a raise r at factor 1
            // becomes 3r at factor 3, to four decimals.
            Assert.Equal(3 * fRaise1, LabelRaise("GameBill1"), 4);
            // Puts the height factor back to 1 before the runner is disposed.
            Text(f, "txtValue", "1");
            Click(f, "btnLabelHeight");
        }
    }

    /// <summary>The billboard's label offset above its node once scaled for the camera.</summary>
    static float LabelRaise(string sNode)
    {
        // The offset is recomputed for the current camera before it is read, so it reflects the
        // latest factors.
        EditorRun.Call("ScaleSingleBillBoard", sNode);
        return ((vec3)Private(EditorRun.Node(sNode), "_vOffset")).y;
    }

    [Fact]
    public void Game_BillboardTweaks()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            // The single value 10 is sent by both the size button and the height button.
            Text(f, "txtValue", "10");
            Click(f, "btnBillSize");
            Click(f, "btnBillHeight");
            // m22 is the billboard's z scale after both settings.
            Assert.Equal(1.2f, EditorRun.Node("GameBill1").getWorldTransform().m22, 4);
            // The node's data string records the height as VO: followed by the value with two
            // decimals.
            Assert.Contains("VO:10.00:", EditorRun.Node("GameBill1").getData());
        }
    }

    [Fact]
    public void Game_BallAndArcColours()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            // Both colour buttons take their colour from this panel's back colour.
            Find(f, "pnlColor").BackColor = System.Drawing.Color.Red;
            Click(f, "btnBallColor");
            Click(f, "btnArcColor");
            // Red becomes 1,0,0 with an alpha of 1 in both the ball material and the arc material
            // of player 1.
            Assert.Equal(new float[] { 1, 0, 0, 1 }, Param("GameBallColor1"));
            Assert.Equal(new float[] { 1, 0, 0, 1 }, Param("PlayerArcColor1"));
        }
    }

    [Fact]
    public void Game_AsksTerrainHeight()
    {
        using (EditorRun r = Start())
        {
            frmGame f = Game(r);
            Text(f, "txtPoints", "700,300,0");
            Click(f, "btnAskZ");
            // The label ends with ": " and the terrain height at the typed x and y, given to three
            // decimals.
            Assert.EndsWith(": " + TerrainZ(700, 300).ToString("0.000", CultureInfo.InvariantCulture), Find(f, "lblHeight").Text);
        }
    }

    // ---- Putting

    static lnkFullClearAll Putt(EditorRun r, string sFile = "SAMPLE(1).csv")
    {
        // Prepares a putt for hole 10 and the first player from the chosen file, with its nodes
        // still hidden.
        lnkFullClearAll f = Open<lnkFullClearAll>(r, "btnPutt", "_frmPutt");
        ((ComboBox)Find(f, "cboHole")).SelectedItem = "10";
        ((ComboBox)Find(f, "cboPlayer")).SelectedIndex = 0;
        ((ListBox)Find(f, "lstPutts")).SelectedItem = sFile;
        Click(f, "btnPrepareHidden");
        return f;
    }

    /// <summary>
    /// The profile window lives in a private static field of the side menu.
    /// </summary>
    static frmPuttProfile Profile() { return (frmPuttProfile)typeof(frmMySideMenu).GetField("_frmPuttProfile", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null); }

    /// <summary>
    /// MyProfileView is a public instance field of the profile window.
    /// </summary>
    static object View() { return typeof(frmPuttProfile).GetField("MyProfileView").GetValue(Profile()); }

    [Fact]
    public void Putt_PreparesHiddenAndShownWithProfile()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Assert.Equal(10, (int)EditorRun.Get("_iPuttHoleNum"));
            // The scene is the file's coordinates shifted: x 2094.362 in the file becomes 1094.362
            // here, and the track label also shows y 2597.948 as 597.948.
            Assert.Equal(1094.362f, X("PuttBall1"), 2);
            Assert.False(On("Putt1"));
            Assert.StartsWith("2094.362,2597.948,10.150|2094.619", (string)Private(View(), "_sOriginalPuttDefinition"));
            Assert.StartsWith("Putt track: 1094.362,597.948", Find(f, "lblTrack").Text);
            string[] aim = Find(f, "txtAimPoint").Text.Split(',');
            // The aim point lies as far from the putt's start as its end (the pin, 2100,2600) does.
            Assert.Equal(Math.Sqrt(5.638 * 5.638 + 2.052 * 2.052), Math.Sqrt(Math.Pow(double.Parse(aim[0], CultureInfo.InvariantCulture) - 2094.362, 2) + Math.Pow(double.Parse(aim[1], CultureInfo.InvariantCulture) - 2597.948, 2)), 3);
            Click(f, "btnPrepareShown");
            // Preparing the putt as shown fades the hole ring's material fully in.
            Assert.Equal(1f, Param("HoleRingMat")[3]);
        }
    }

    [Fact]
    public void Putt_PlaysOnAndOffAtItsSpeed()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            ((NumericUpDown)Find(f, "nudSpeed")).Value = 2;
            // The spinner's value reaches the host's step speed unchanged.
            Assert.Equal(2f, (float)EditorRun.Get("_fPuttStepSpeedAdjust"));
            Check(f, "chkPlay", true);
            Assert.True((bool)EditorRun.Get("_bPuttDisplay"));
            Check(f, "chkPlay", false);
            Assert.False((bool)EditorRun.Get("_bPuttDisplay"));
            ((NumericUpDown)Find(f, "nudSpeed")).Value = 1;
        }
    }

    [Fact]
    public void Putt_LineOnThenMaterialsRemoved()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Click(f, "btnLineOn");
            Assert.True(On("Putt1"));
            Check(f, "chkPuttBall", true);
            Assert.True(On("PuttBall1"));
            // Removing the materials turns off the putt ball and clears the aim point material's
            // alpha.
            Click(f, "btnRemoveMats");
            Assert.False(On("PuttBall1"));
            Assert.Equal(0f, Param("SolidAimPoint")[3]);
        }
    }

    [Fact]
    public void Putt_BallAndBillboardAtPuttStart()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Click(f, "btnPuttBill");
            // The billboard is placed at the putt's start, at the same shifted x as the ball.
            Assert.Equal(1094.362f, X("PuttBill1"), 2);
            Check(f, "chkPuttBill", true);
            Assert.True(On("PuttBill1"));
            Assert.Equal(1f, Param("MyPlayerBill1")[3]);
        }
    }

    [Fact]
    public void Putt_MovesFlagAndAllFlags()
    {
        using (EditorRun r = Start())
        {
            // SAMPLE(2).csv is prepared here instead of the default file.
            lnkFullClearAll f = Putt(r, "SAMPLE(2).csv");
            Click(f, "btnAllFlags");
            Assert.Equal(500f, X("Flag_1"), 2);
            // The flag is moved to the origin first, so the button's move to the pin can be seen.
            EditorRun.Call("SetNewNodeXYZ", "Flag_10", 0f, 0f, 0f, 0f);
            Click(f, "btnFlag");
            // The pin 2100,2600 in file coordinates sits at 1100,600 in the scene.
            Assert.Equal(1100f, X("Flag_10"), 2);
            Assert.Equal(600f, Y("Flag_10"), 2);
        }
    }

    [Fact]
    public void Putt_AimPointAndAimLine()
    {
        using (EditorRun r = Start())
        {
            // Before any putt is prepared there is no aim point, and no aim line to draw.
            Check(Open<lnkFullClearAll>(r, "btnPutt", "_frmPutt"), "chkAimLine", true);
            Check(Open<lnkFullClearAll>(r, "btnPutt", "_frmPutt"), "chkAimLine", false);
            lnkFullClearAll f = Putt(r);
            Check(f, "chkAimPoint", true);
            Assert.True(On("AimPoint"));
            // The aim point node carries the text box's x, shifted by the same 1000 as every other
            // putt node.
            Assert.Equal(double.Parse(Find(f, "txtAimPoint").Text.Split(',')[0], CultureInfo.InvariantCulture) - 1000, X("AimPoint"), 2);
            Check(f, "chkAimLine", true);
            Assert.True(On("AimPointNodePutt5"));
            Check(f, "chkAimLine", false);
            Check(f, "chkAimPoint", false);
            Assert.False(On("AimPoint"));
        }
    }

    [Fact]
    public void Putt_RotatingRingAtPin()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Click(f, "btnRing");
            Assert.True(On("HoleRing"));
            // The ring sits at the pin's shifted x.
            Assert.Equal(1100f, X("HoleRing"));
        }
    }

    [Fact]
    public void Putt_CameraHeightMarkerFadeAndPlane()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            float z = Z("PuttCam10");
            Click(f, "btnCamHeight");
            // Each press of the camera-height button raises the hole's putt camera by 1.
            Assert.Equal(z + 1, Z("PuttCam10"), 3);
            // The box is cleared and then set again, so that CheckedChanged fires at least once
            // whatever state it started in.
            Check(f, "chkMarkerFade", false);
            Assert.False((bool)EditorRun.Get("_bFadePuttMarker"));
            Check(f, "chkMarkerFade", true);
            // The local transform is read here, and one press moves the plane 0.1 along local x.
            float x = EditorRun.Node("FoxDistancePlane10").getTransform().m03;
            Click(f, "btnMarkerPlane");
            Assert.Equal(x + 0.1f, EditorRun.Node("FoxDistancePlane10").getTransform().m03, 3);
        }
    }

    [Fact]
    public void Putt_MovesBallWithPutt()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Check(f, "chkMoveBall", true);
            Check(f, "chkPlay", true);
            // The pause lets time pass before one live-ball update is run by hand, so the ball
            // leaves the putt's start.
            Thread.Sleep(200);
            EditorRun.Call("UpdatePuttLiveBall");
            Assert.NotEqual(1094.362f, X("PuttBall1"), 2);
            Check(f, "chkPlay", false);
            Check(f, "chkMoveBall", false);
        }
    }

    [Fact]
    public void Putt_SecondPutt()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            ((ComboBox)Find(f, "cboPutt2")).SelectedItem = "SAMPLE(2).csv";
            Click(f, "btnSecondShown");
            Assert.True((bool)EditorRun.Get("_bSecondaryPuttLoaded"));
            // The second ball is placed on the secondary putt's first node, away from ball 1.
            Assert.Equal(X("PuttSec0"), X("PuttBall2"));
            Assert.NotEqual(X("PuttBall1"), X("PuttBall2"));
        }
    }

    [Fact]
    public void Putt_ProfileOnOffResetScaleSmoothing()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Check(f, "chkProfile", false);
            Assert.False(Profile().Visible);
            Check(f, "chkProfile", true);
            Assert.True(Profile().Visible);
            ((NumericUpDown)Find(f, "nudVScale")).Value = 2;
            ((NumericUpDown)Find(f, "nudSmooth")).Value = 2;
            // Both spinners are mirrored into the profile view's private fields.
            Assert.Equal(2f, (float)Private(View(), "_fVScale"));
            Assert.Equal(2f, (float)Private(View(), "_fSmoothFactor"));
            Click(f, "btnResetProfile");
            Click(f, "btnHideProfile");
            Assert.False(Profile().Visible);
            // The profile is left switched on at the end.
            Check(f, "chkProfile", true);
        }
    }

    [Fact]
    public void Putt_ProfileGroupApplied()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            ((ComboBox)Find(f, "cboGroup")).SelectedItem = "Broadcast";
            Click(f, "btnGroup");
            // The profile keeps its settings in data\CourseSettings.txt, as the profile view names it.
            Assert.Equal("1.5", pelrito.pelritoUtils.GetSetting("PUTTSPEED", r.Course + @"\data\CourseSettings.txt"));
        }
    }

    [Fact]
    public void Putt_SettingsWindowsOpenAndSavingPreparesAgain()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Click(f, "btnProfileSettings");
            Click(f, "btnFlightSettings");
            // The two settings windows are found by Name among the application's open forms and
            // are closed afterwards.
            Form[] open = Application.OpenForms.Cast<Form>().Where(o => o.Name == "frmProfileSettings" || o.Name == "frmPuttFlyThroughOptions").ToArray();
            Assert.Equal(2, open.Length);
            foreach (Form o in open) o.Close();
            // Moving the ball away first shows that the saved-options handler prepares the putt
            // again.
            EditorRun.Call("SetNewNodeXYZ", "PuttBall1", 0f, 0f, 0f, 0f);
            // The private handler is invoked as the flight-options window would invoke it after a
            // save.
            View().GetType().GetMethod("FlyThrouhOptionsSaved", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(View(), null);
            Assert.Equal(1094.362f, X("PuttBall1"), 2);
        }
    }

    [Fact]
    public void Putt_FlyThroughOfRandomPath()
    {
        using (EditorRun r = Start())
        {
            lnkFullClearAll f = Putt(r);
            Click(f, "btnRandomPath");
            // The random path opens the playback window, stored in a private static field of the
            // side menu, with a track already selected.
            frmPlayback p = (frmPlayback)typeof(frmMySideMenu).GetField("_frmPlayBack", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            Assert.True(p.Visible);
            Assert.NotNull(((ListBox)Find(p, "lstTracks")).SelectedItem);
            p.Close();
        }
    }

    // ---- Broadcast animation

    [Fact]
    public void Groups_ListedAndFadedInAndOut()
    {
        using (EditorRun r = Start())
        {
            // The group window is opened by the menu's button2.
            frmGroupFading f = Open<frmGroupFading>(r, "button2", "_frmGroupControl");
            ListBox lst = (ListBox)Find(f, "lstGroups");
            // Each entry is a group and an item separated by a comma, for example
            // HoleInfo,Yardage.
            Assert.Equal(new[] { "Leaderboard,Top", "Leaderboard,Bottom", "HoleInfo,Yardage" }, lst.Items.Cast<string>());
            lst.SelectedItem = "HoleInfo,Yardage";
            Click(f, "btnFadeIn");
            Assert.True(On("YardageBoard"));
            Assert.Equal(1f, Param("FADE_Yardage")[3]);
            Click(f, "btnFadeOut");
            Assert.False(On("YardageBoard"));
        }
    }

    [Fact]
    public void Groups_ResetAll()
    {
        using (EditorRun r = Start())
        {
            frmGroupFading f = Open<frmGroupFading>(r, "button2", "_frmGroupControl");
            ((ListBox)Find(f, "lstGroups")).SelectedItem = "Leaderboard,Top";
            Click(f, "btnFadeIn");
            Click(f, "btnResetAll");
            Assert.False(On("LeaderboardTop"));
            // Reset All hides the board and clears its fade alpha, even right after it has faded
            // in.
            Assert.Equal(0f, Param("FADE_LeaderboardTop")[3]);
        }
    }

    // ---- Syvatro

    static frmSyvatro Syvatro(EditorRun r)
    {
        frmSyvatro f = Open<frmSyvatro>(r, "btnSyvaTro", "_frmSyvatro");
        ((ComboBox)Find(f, "cboPlayer")).SelectedIndex = 0;
        return f;
    }

    /// <summary>
    /// Resolves a name inside the course's data\SyvaTro folder, where the Syvatro window reads
    /// trajectories and writes Instruction.TXT.
    /// </summary>
    static string SyvaTroFile(EditorRun r, string s) { return Path.Combine(r.Course, "data", "SyvaTro", s); }

    [Fact]
    public void Syvatro_SendsTrajectoryPipesGrowCarryComesBack()
    {
        using (EditorRun r = Start())
        {
            frmSyvatro f = Syvatro(r);
            Click(f, "btnInitPipes");
            // Points are separated by | and each reads index, time, x, y, z. The 150 on the second
            // line shows up in the stats window as Speed 150 mph.
            File.WriteAllText(SyvaTroFile(r, "0.TXT"), "0,0.000,100,100,10|1,0.000,110,100,15|2,0.300,120,100,18|3,0.600,130,100,19\r\n150,");
            Click(f, "btnRefresh");
            Click(f, "btnSendTraj");
            // SyvatroFlt0-2 is the third point, at x 120.
            Assert.Equal(120f, X("SyvatroFlt0-2"));
            EditorRun.Call("MultipleArcAnimation");
            Assert.True(On("SyvatroFlt0-1"));
            // On the first frame only points with time 0.000 are shown, and point 2 at 0.300 s is
            // still hidden.
            Assert.False(On("SyvatroFlt0-2"));
            Assert.Equal("Carry: 10.00 m", Find(f, "lblCarry").Text);
            // The carry shown in the label is also written as an instruction for the listener.
            Assert.Equal("CARRY:10.00", File.ReadAllText(SyvaTroFile(r, "Instruction.TXT")));
            Thread.Sleep(400);
            EditorRun.Call("MultipleArcAnimation");
            // After 400 ms the 0.300 s point has been reached.
            Assert.True(On("SyvatroFlt0-2"));
            // The tracer ends after 100 frames without a new point; a shorter next shot clears it.
            for (int i = 0; i < 102; i++) EditorRun.Call("MultipleArcAnimation");
            // The new shot has only two points, so segment 2 has nothing to show.
            File.WriteAllText(SyvaTroFile(r, "1.TXT"), "0,0.000,100,100,10|1,0.000,110,90,15\r\n150,");
            Click(f, "btnRefresh");
            Click(f, "btnSendTraj");
            EditorRun.Call("MultipleArcAnimation");
            Assert.False(On("SyvatroFlt0-2"));
        }
    }

    [Fact]
    public void Syvatro_ArcsHiddenShownAndRemoved()
    {
        using (EditorRun r = Start())
        {
            frmSyvatro f = Syvatro(r);
            Click(f, "btnInitPipes");
            File.WriteAllText(SyvaTroFile(r, "0B.TXT"), "0,0.000,100,100,10|1,0.000,110,100,15\r\n150,");
            Click(f, "btnRefresh");
            ((ListBox)Find(f, "lstTraj")).SelectedItem = "0B.TXT";
            Click(f, "btnSendTraj");
            Assert.Equal(110f, X("SyvatroFlt1-1"));
            Check(f, "chkArcs", true);
            EditorRun.Call("MultipleArcAnimation");
            Assert.True(On("SyvatroFlt1-0"));
            Click(f, "btnRemove");
            Assert.False(On("SyvatroFlt1-0"));
            Check(f, "chkArcs", false);
            // Clearing the arcs box flags the slot-1 arc object for removal instead of hiding it
            // at once.
            Assert.True((bool)Private(((IList)EditorRun.Get("_mySyvatroArcs"))[1], "bForeSightRemoval"));
        }
    }

    [Fact]
    public void Syvatro_ClickPointThenTargetOnAndOff()
    {
        using (EditorRun r = Start())
        {
            frmSyvatro f = Syvatro(r);
            Click(f, "btnClickMode");
            // The terrain pick at 400,300 becomes the target point.
            MouseClick(r, 400, 300);
            Check(f, "chkTarget", true);
            Assert.True(On("SyvaTroTarget"));
            Assert.Equal(400f, X("SyvaTroTarget"));
            Check(f, "chkTarget", false);
            Assert.False(On("SyvaTroTarget"));
        }
    }

    [Fact]
    public void Syvatro_ArcColourThicknessAndProTracer()
    {
        using (EditorRun r = Start())
        {
            frmSyvatro f = Syvatro(r);
            ((NumericUpDown)Find(f, "nudArc")).Value = 2;
            Find(f, "pnlColor").BackColor = System.Drawing.Color.Blue;
            Click(f, "btnArcColor");
            // Blue becomes 0,0,1 with an alpha of 1.
            Assert.Equal(new float[] { 0, 0, 1, 1 }, Param("SyvatroArcColor2"));
            Text(f, "txtValue", "1");
            Click(f, "btnArcThick");
            // A box value of 1 gives a thickness of 2.
            Assert.Equal(2f, (float)EditorRun.Get("_fltArcThick"));
            // An empty box is sent as 0.
            Text(f, "txtValue", "");
            Click(f, "btnArcThick");
            Assert.Equal(1f, (float)EditorRun.Get("_fltArcThick"));
            Check(f, "chkPro", true);
            // Clear the box afterwards so tracer mode ends off.
            Assert.True((bool)EditorRun.Get("_bProTracerMode"));
            Check(f, "chkPro", false);
        }
    }

    [Fact]
    public void Syvatro_StatsShowSpeedAutoHideReset()
    {
        using (EditorRun r = Start())
        {
            frmSyvatro f = Syvatro(r);
            File.WriteAllText(SyvaTroFile(r, "3.TXT"), "0,0.000,100,100,10|1,0.100,110,100,15\r\n150,");
            Click(f, "btnRefresh");
            Check(f, "chkStats", true);
            // The stats window is held in a private static field of the side menu.
            frmSyvatroStats s = (frmSyvatroStats)typeof(frmMySideMenu).GetField("_frmSyvaTroStats", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            Assert.True(s.Visible);
            Click(f, "btnSpeed");
            Assert.Equal("Speed 150 mph", Find(s, "lblSpeed").Text);
            Click(f, "btnAutoHide");
            // Auto hide leaves the window shown until chkHideOnRest is set.
            Assert.True(s.Visible);
            Check(s, "chkHideOnRest", true);
            Click(f, "btnAutoHide");
            Assert.False(s.Visible);
            Click(f, "btnResetStats");
            // A reset clears the speed to a dash.
            Assert.Equal("Speed -", Find(s, "lblSpeed").Text);
            Check(f, "chkStats", false);
        }
    }

    [Fact]
    public void Syvatro_LegendShowsPlayerName()
    {
        using (EditorRun r = Start())
        {
            frmSyvatro f = Syvatro(r);
            Check(f, "chkLegend", true);
            frmSyvaTroLegend l = (frmSyvaTroLegend)typeof(frmMySideMenu).GetField("_frmSyvaTroLegend", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            Assert.True(l.Visible);
            // The legend shows the selected player's short name.
            Assert.Equal("T.ARCHER", Find(l, "lblPlayerName").Text);
            Check(f, "chkLegend", false);
            Assert.False(l.Visible);
        }
    }

    [Fact]
    public void Syvatro_ReplayAndInitInstructions()
    {
        using (EditorRun r = Start())
        {
            // History files sit in a folder named for the hole.
            Directory.CreateDirectory(SyvaTroFile(r, Path.Combine("History", "10")));
            File.WriteAllText(SyvaTroFile(r, Path.Combine("History", "10", "Shot 1.history")), "{}");
            // A message not yet renamed to its .history file is not offered.
            File.WriteAllText(SyvaTroFile(r, Path.Combine("History", "10", "7.msg")), "{}");
            frmSyvatro f = Syvatro(r);
            Click(f, "btnRefresh");
            // Only the .history file is listed, and 7.msg is left out.
            Assert.Single(((ListBox)Find(f, "lstHistory")).Items);
            ((ListBox)Find(f, "lstHistory")).SelectedIndex = 0;
            Click(f, "btnReplay");
            // Replaying writes PLAY: and the file name as the listener instruction.
            Assert.Equal("PLAY:Shot 1.history", File.ReadAllText(SyvaTroFile(r, "Instruction.TXT")));
            Click(f, "btnInitListener");
            // INIT replaces the previous instruction, so the file holds only the latest one.
            Assert.Equal("INIT", File.ReadAllText(SyvaTroFile(r, "Instruction.TXT")));
        }
    }

    [Fact]
    public void Syvatro_JumpsToHoleCamera()
    {
        using (EditorRun r = Start())
        {
            // The hole cameras must exist before the jump, or Cam10 cannot become current.
            EditorRun.Call("add_cameras");
            frmSyvatro f = Syvatro(r);
            ((ComboBox)Find(f, "cboHole")).SelectedItem = "10";
            Click(f, "btnJumpCam");
            Assert.Equal("Cam10", Camera());
        }
    }
}
}
