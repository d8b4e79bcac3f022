/*
 * Drives a Unigine editor world for a golf course. Main resolves the course folder, reads the
 * local origin and course settings, registers the "mousemove" and "getplaybackspeed" script
 * callbacks, opens the frmMySideMenu form and then loops update, render and swap until the engine
 * is done. The menu raises myMainMenuEvent with a function number and a parameter string. That
 * dispatcher calls loaders for terrain, aerials, SRTM data, cameras, flags and trees, builders
 * that lay pipe nodes along ball arcs, putts and aim lines, and show, hide and fade commands.
 * Static fields hold the shared state: flags such as _bAnyArcAnimation and _bPuttDisplay make each
 * frame of the main loop, and of FadeMaterial's own frame loop, call MultipleArcAnimation and
 * UpdatePuttLiveBall, which enable prebuilt hidden nodes as time passes. Course coordinates become
 * scene coordinates through ToLocal, so LoadCoordSys has to run before anything is placed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Globalization;
using System.Windows.Forms;
using Editor_x64;
using Unigine;



/// <summary>
/// All methods are static and share state through the static fields below rather than through an
/// instance.
/// </summary>
class UnigineApp {

    /// <summary>
    /// Origin and scale that ToLocal applies to course coordinates. LoadCoordSys reads the origin
    /// from CourseSettings.TXT; dOriginZ is only used by LoadSRTMTerrain to set the SRTM terrain's
    /// height relative to the main scene.
    /// </summary>
    class LocalCoordSys {
        public double dOriginX;
        public double dOriginY;
        public double dOriginZ;
        /// <summary>
        /// Divisor in ToLocal. LoadCoordSys always sets it to 1, so local values are course values
        /// minus the origin, in the same units.
        /// </summary>
        public double dUnitsperMetre;
    }

    /// <summary>
    /// Animation state for one arc, either a player arc in _myArcs or a syvatro arc in
    /// _mySyvatroArcs. MultipleArcAnimation polls the display and removal flags each frame.
    /// iForeSightBallInx is the cursor of the next node to show or hide, and MyForeSightNodes is
    /// the node pool that is reused from shot to shot.
    /// </summary>
    class ArcAnimate {
        public List<NodeReference> MyForeSightNodes;
        /// <summary>
        /// Start of the timed reveal or removal, set by StartForeSightTracking and
        /// StartForeSightRemoval; UpdateLiveBall and RemoveLiveBall measure elapsed seconds from
        /// it. Syvatro display measures from the shared _dtSyvatroStartTime instead.
        /// </summary>
        public DateTime dtStartAnnimateTime;
        public int iForeSightBallInx = 0;
        public bool bForeSightDisplay = false;
        public bool bForeSightRemoval = false;
        /// <summary>
        /// Only syvatro arcs use this: the highest node index received while the arc was still
        /// growing. AnnimateSyvatroPipe scans the nodes below it, so points sent after the ball
        /// went below ground are stored but not shown.
        /// </summary>
        public int iCurrentLiveCount = 0;
        /// <summary>
        /// Cleared by EnableSyvaTroPipe at the first point past index 50 that lies below the
        /// terrain; set again when a new shot starts.
        /// </summary>
        public bool bGrowing = true;
    }

    private int _iKeyFrameNum = 0;

    /// <summary>
    /// The side menu form that raises myMainMenuEvent and receives results such as carry distances
    /// and track points. Many methods call it directly, so it has to exist before menu events or
    /// script callbacks arrive; Main creates it through LoadMainMenu just after Engine.init.
    /// </summary>
    static frmMySideMenu _myMenu = null;

    //Animations
    static int _iClickMode = 0;

    /// <summary>
    /// Next primary putt node that UpdatePuttLiveBall will enable. HideShowPutt resets it, and so
    /// does the frame in which both putts finish.
    /// </summary>
    static int _iPuttBallInx = 0;
    /// <summary>
    /// Same cursor for the secondary putt in _MyPuttNodes2, advanced only while
    /// _bSecondaryPuttLoaded is true.
    /// </summary>
    static int _iPuttBallSecondaryInx = 0;
    /// <summary>
    /// While true, each frame of the main loop and of FadeMaterial calls UpdatePuttLiveBall.
    /// HideShowPutt("ON") sets it; it is cleared by "OFF" or once both putts are fully shown.
    /// </summary>
    static bool _bPuttDisplay = false;
    static bool _bPuttRemoval = false;

    /// <summary>
    /// Camera position in scene coordinates, updated when the script calls mouse_move with mode -1.
    /// ScaleSingleBillBoard sizes labels by their horizontal distance from this point.
    /// </summary>
    static pelrito.pelritoUtils.dPT3d _dptCurrentCameraLoc = new pelrito.pelritoUtils.dPT3d(0, 0, 0);

    //For putt displays
    static int _iTotalPutBallsUsed = 0;
    /// <summary>
    /// Number of nodes the last secondary PreparePutt laid; it bounds the secondary reveal in
    /// UpdatePuttLiveBall and the hiding in InstantRemovePutt.
    /// </summary>
    static int _iTotalSecondaryPutBallsUsed = 0;
    /// <summary>
    /// Number of aim line nodes placed by the last PrepareAimLine. Only that many are enabled, and
    /// extra pool nodes from a longer earlier line stay hidden.
    /// </summary>
    static int _iTotalAimLineBallsUsed = 0;


    //Billboards and labels
    static bool _bScaleBillboards = false;

    /// <summary>
    /// Gate for MultipleArcAnimation in the main loop and in FadeMaterial. HideShowArcs,
    /// HideShowSyvatroArcs and EnableSyvaTroPipe set it; only CheckIfAllAnimateionsComplete clears
    /// it, once no arc is displaying or removing.
    /// </summary>
    static bool _bAnyArcAnimation = false;
    static bool _bAnnimateFirstSyvaTroNode = false;


    /// <summary>
    /// Multiplier on billboard size in ScaleSingleBillBoard; menu function 28 sets it.
    /// </summary>
    static double _dLabelfactor = .05;
    /// <summary>
    /// Multiplier on the billboard's vertical offset in ScaleSingleBillBoard; menu function 70 sets
    /// it.
    /// </summary>
    static double _dLabelZfactor = 1;

    /// <summary>
    /// The main terrain, found as "MainTerrain" in Main or made by LoadTerrain. Flags, cameras,
    /// putts, aim lines and ground drops take their heights from it, and many of those callers
    /// return early while it is null.
    /// </summary>
    static ObjectTerrain _myTer = null;

    /// <summary>
    /// Multiplies the putt reveal rate in UpdatePuttLiveBall. A value of 2 doubles the rate and 0.5
    /// halves it. A value of 0 keeps the count at zero, so no node appears.
    /// </summary>
    static float _fPuttStepSpeedAdjust = 1;
    static int _iPuttLoopCount = 0;

    //Common resources
    static Mesh _myCylinderMesh = null;
    static Mesh _mySyvatroCylinderMesh = null;
    static Mesh _myCylinderPuttMesh = null;
    /// <summary>
    /// Number of trailing putt nodes that UpdatePuttLiveBall and TurnPuttOn keep hidden.
    /// PreparePutt leaves it at 1 because the last node is only moved to the final point and is not
    /// turned into a pipe for that putt.
    /// </summary>
    static int _iIgnoreLastXnodes = 0;
    /// <summary>
    /// Path of the mesh held in _myCylinderMesh; AddCylinderNode drops and reloads the cached mesh
    /// when a different file is resolved.
    /// </summary>
    static string _sLoadedNodeMeshFile = null;
    static string _sLoadedSyvatroNodeMeshFile = null;
    /// <summary>
    /// Width multiplier for player and syvatro pipes, applied when PrepareArc or EnableSyvaTroPipe
    /// builds them. SetArcThickness stores the menu value plus 1, so a menu value of 0 gives the
    /// starting width of 1.
    /// </summary>
    static float _fltArcThick = 1f;
    /// <summary>
    /// Calls since a syvatro arc last advanced. It is shared, and each displaying arc increments it
    /// once per frame, so with two arcs displaying it passes 100 in roughly half as many frames.
    /// </summary>
    static int _iMidSyvatroPause = 0;
    /// <summary>
    /// mouse_move returns at once while this is false; menu function 96 with "ON" sets it.
    /// </summary>
    static bool _bProcessMouseMoves = false;
    /// <summary>
    /// Width factors for syvatro, putt and player pipes, read by LoadCourseVariables with defaults
    /// of 1, 0.1 and 0.1.
    /// </summary>
    static float _fSyvatroPipeWidthfactor = 1f;
    static float _fPuttPipeWidthfactor = 1f;
    static float _fPlayerPipeWidthfactor = 1f;

    /// <summary>
    /// Filled by LoadCoordSys before any placement; shared by ToLocal and LoadSRTMTerrain.
    /// </summary>
    static LocalCoordSys _myLocalCoordSys = new LocalCoordSys();

    static List<ObjectMeshDynamic> _Myobjects;
    /// <summary>
    /// Folder that every data, resource and raw-data path is built from; Main sets it before
    /// anything is loaded.
    /// </summary>
    static string _sCourseRootPath;
    /// <summary>
    /// Last folder name of the course root; it names the .TER terrain files and the aerial photo.
    /// </summary>
    static string _sCourseName;
    /// <summary>
    /// Player arcs, indexed by the number before "=" in PrepareArc's definition. The list grows on
    /// demand, and entries are never removed.
    /// </summary>
    static List<ArcAnimate> _myArcs = new List<ArcAnimate>();
    /// <summary>
    /// Syvatro arcs. InitSyvaTroPipes gives arcs a 600-node pool, and an entry added only by
    /// EnableSyvaTroPipe has no pool until then and ignores points.
    /// </summary>
    static List<ArcAnimate> _mySyvatroArcs = new List<ArcAnimate>();
    static int _iAnnimatingNode = -1;
    /// <summary>
    /// Primary putt pipe nodes, reused between putts. PreparePutt adds nodes when a putt has more
    /// points than the list holds and never removes any.
    /// </summary>
    static List<NodeReference> _MyPuttNodes;
    /// <summary>
    /// Secondary putt nodes, named "PuttSec&lt;n&gt;", filled by menu functions 110 and 111.
    /// </summary>
    static List<NodeReference> _MyPuttNodes2;
    /// <summary>
    /// Pool for the aim line, built and reused by PrepareAimLine.
    /// </summary>
    static List<NodeReference> _MyAimLineNodes;
    /// <summary>
    /// Shared time zero for syvatro arcs; each node's stored time is compared with the seconds
    /// elapsed since this.
    /// </summary>
    static DateTime _dtSyvatroStartTime;
    /// <summary>
    /// Set by HideShowPutt; UpdatePuttLiveBall turns the seconds elapsed since it into a node
    /// count.
    /// </summary>
    static DateTime _dtPuttAnnimationStartTime;
    /// <summary>
    /// Last node index passed to CalcCarry, so the carry is sent to the menu once per newly shown
    /// node rather than every frame.
    /// </summary>
    static int _iLastCarryNodeUsed = 0;
    /// <summary>
    /// Height above a putt node at which the putt balls are placed; read from PUTTBALLHEIGHTOFFSET.
    /// </summary>
    static float _fPuttBallHeighOffset = .05f;
    /// <summary>
    /// Passed to PrepareBall for menu function 25; PrepareBall only uses it to tell a drive from a
    /// putt.
    /// </summary>
    static float _fDriveBallHeighOffset = .3f;
    /// <summary>
    /// Player arc nodes revealed per second. Removal runs at twice this rate, for syvatro arcs as
    /// well.
    /// </summary>
    static double _dDriveArcsperSec = 50;
    /// <summary>
    /// Putt nodes revealed per second, before _fPuttStepSpeedAdjust is applied.
    /// </summary>
    static double _dPuttArcsperSec = 50;
    /// <summary>
    /// When set, AnnimateSyvatroPipe keeps node 0 of each syvatro arc hidden while the rest appear.
    /// </summary>
    static bool _bProTracerMode = false;
    /// <summary>
    /// Number of syvatro pools InitSyvaTroPipes builds and ImmedieteSyvatroRemoval clears.
    /// </summary>
    static int _iMaxSyvaTroArcs = 4;
    /// <summary>
    /// Starts at 1 and becomes one more than the highest syvatro arc index seen by
    /// EnableSyvaTroPipe. HideShowSyvatroArcs starts or stops the arcs below this count.
    /// </summary>
    static int _iMaxSyvaTroArcsInUse = 1;
    /// <summary>
    /// Set by the secondary putt functions 110 and 111 and cleared by the primary ones 50 and 100.
    /// It decides whether the secondary putt and PuttBall2 take part.
    /// </summary>
    static bool _bSecondaryPuttLoaded = false;
    /// <summary>
    /// When set, the putt balls follow the nodes as UpdatePuttLiveBall enables them.
    /// </summary>
    static bool _bMoveBallWithPutt = false;
    /// <summary>
    /// Hole number that picks the FoxDistance, FoxDistancePlane and PuttCam node and material
    /// names; menu function 49 sets it.
    /// </summary>
    static int _iPuttHoleNum = 0;
    /// <summary>
    /// When true, HideShowPutt fades the distance marker along with the hole ring.
    /// </summary>
    static bool _bFadePuttMarker = true;
    /// <summary>
    /// The callback delegates live in static fields for the life of the program, so the delegates
    /// handed to the script interpreter stay referenced.
    /// </summary>
    static Interpreter.Function3 _myMouseMove;
    static Interpreter.Function1d _myGetPlaybackSpeed;

    //Testing
    static ObjectMeshDynamic create_object(mat4 transform) {
        // Places a dynamic mesh at the given transform and gives each of its surfaces the
        // mesh_base material and the surface_base property.
        ObjectMeshDynamic node = ObjectMeshDynamic.create(1);
        node.setWorldTransform(transform);
        for (int i = 0; i < node.getNumSurfaces(); i++) {
            node.setMaterial("mesh_base", i);
            node.setProperty("surface_base", i);
        }
        return node;
    }

    //Testing
    static void update_object(ObjectMeshDynamic node, float time) {

        // The mesh is rebuilt from scratch on each call, so the old vertices and indices are
        // cleared before the fan is added.
        node.clearVertex();
        node.clearIndices();
        // The time argument is replaced here, so every call builds the same shape; the amplitude
        // below is then cos(1.0) × 3 ≈ 1.62.
        time = .5f;

        int number = 10;
        float scale = 1.0f / number;

        float a = (float)System.Math.Cos(time * 2.0f) * 3.0f;

        // The fan has 12 vertices: one centre point plus 11 rim points for i = 0 through 10.
        node.addTriangleFan(number + 2);
        node.addVertex(new vec3(0));
        node.addTexCoord(new vec4(0));

        for (int i = 0; i <= number; i++) {
            float k = (float)pelrito.pelritoUtils.PI2 * i * scale;
            // The radius waves around 8, and z is half the departure from 8, so with an amplitude
            // of 1.62 the rim heights stay within about ±0.81.
            float v = 8.0f + (float)System.Math.Sin(k * 8.0f - time) * a;
            float s = (float)System.Math.Sin(k);
            float c = (float)System.Math.Cos(k);
            node.addVertex(new vec3(c * v, s * v, (v - 8.0f) * 0.5f));
            node.addTexCoord(new vec4(s, c, 0.0f, 0.0f));
        }
        // Bounds and tangents are updated before the flush sends the new data.
        node.updateBounds();
        node.updateTangents();
        node.flushVertex();
        node.flushIndices();
    }


    //Testing
    static void AddExternalNode(Editor editor, string sNODE, float dx, float dy, float fScale, float fRot, ObjectTerrain myTer, string sNodeName) {
        // Loads a .node file and sets it on the terrain at (dx, dy). Scale and Z rotation are
        // appended after the translation, so both act about the node's own origin. The node is
        // then named and added to the editor; callers give unique names such as "Tree<ticks>".
        Node n = World.get().loadNode(sNODE, 1);
        float dHgt = myTer.getHeight(dx, dy);
        mat4 transform = MathLib.translate(new vec3(dx, dy, dHgt));
        if (fScale != 1) {
            mat4 sclTrans = MathLib.scale(new vec3(fScale, fScale, fScale));
            transform *= sclTrans;
        }
        if (fRot != 0) {
            mat4 rotTrans = MathLib.rotateZ(fRot);
            transform *= rotTrans;
        }
        n.setWorldTransform(transform);
        n.setName(sNodeName);
        editor.addNode(n.getNode());
    }


    //Testing
    static void AddBillBoard(Editor editor, float dx, float dy, ObjectTerrain myTer, mat4 transform, string sNodeName) {

        // Makes a 10 by 10 billboard with the TeeBillboard material at the terrain height of (dx,
        // dy), combined with the given transform.
        ObjectBillboard card = ObjectBillboard.create(10, 10);
        float dHgt = myTer.getHeight(dx, dy);
        card.setWorldTransform(transform * MathLib.translate(new vec3(dx, dy, dHgt)));
        card.setName(sNodeName);

        card.setMaterial("TeeBillboard", 0);
        editor.addNode(card.getNode());
    }


    static void AddCamera(Editor editor, float dx, float dy, float dHgt, float dEyex, float dEyey, float dEyeHgt, mat4 transform, string sNodeName, bool bSetAsCurrent) {
        // Without a terrain no camera is created.
        if (_myTer == null)
            return;
        // Both the camera and the look-at point sit at their given heights above the terrain, with
        // Z as up.
        float dZ = _myTer.getHeight(dx, dy);
        float dEyez = _myTer.getHeight(dEyex, dEyey);
        PlayerDummy camera = PlayerDummy.create();
        camera.setName(sNodeName);
        vec3 vCameraPosition = new vec3(dx, dy, dZ + dHgt);
        vec3 vEye = new vec3(dEyex, dEyey, dEyez + dEyeHgt);
        vec3 vUpVector = new vec3(0, 0, 1);
        int iViewport = -3;
        camera.setViewportMask(iViewport);
        camera.setWorldTransform(MathLib.setTo(vCameraPosition, vEye, vUpVector));

        // When a node named "Cameras" is found at an index above 0, the camera becomes its child.
        int inx = editor.findNode("Cameras");
        if (inx > 0) {
            Node n = editor.getNode(inx);
            camera.setParent(n);
            n.release();
        }
        editor.addNode(camera.getNode());

        camera.release();
    }

    static void SetCamera(Editor editor, string sCameraName) {
        // Makes the named editor node the game's active player; an unknown name leaves the current
        // player in place.
        int inx = editor.findNode(sCameraName);
        if (inx == -1)
            return;
        Player myPlay = Player.create(editor.getNode(inx));
        Game g = Game.get();
        g.setPlayer(myPlay);
    }

    //Testing
    static void AddStretchedMesh(Editor editor, float dx1, float dy1, float dDeltaZ, float dRotDegrees, float dStretch, ObjectTerrain myTer, mat4 transform, string sNodeName) {
        // Places FlightPath.mesh dDeltaZ above the terrain at (dx1, dy1), stretched by dStretch
        // along its local Y and turned about Z by dRotDegrees.
        string sSurfaceName = _sCourseRootPath + "\\data\\ModelLibraries\\meshes\\" +
            "models\\FlightPath.mesh";
        ObjectMeshStatic mesh_fase = ObjectMeshStatic.create(sSurfaceName, 0);
        for (int i = 0; i < mesh_fase.getNumSurfaces(); i++) {
            mesh_fase.setMaterial("mesh_base", i);
            mesh_fase.setProperty("surface_base", i);
        }
        float z2 = myTer.getHeight(dx1, dy1) + dDeltaZ;
        mat4 trTrans = MathLib.translate(new vec3(dx1, dy1, z2));
        mat4 rotTrans = MathLib.rotateZ(dRotDegrees);
        mat4 sclTrans = MathLib.scale(new vec3(1, dStretch, 1));

        mesh_fase.setWorldTransform(trTrans * rotTrans * sclTrans);
        mesh_fase.setName(sNodeName);
        editor.addNode(mesh_fase.getNode());
    }

    static void ToLocal(double dx, double dy, ref float x, ref float y) {
        // Subtracts the origin in double, divides by dUnitsperMetre, then casts to float;
        // subtracting first keeps precision that large survey values would lose as float. Example:
        // with origin (1000, 2000), unit 1 and course point (1012.5, 2003), the result is (12.5,
        // 3).
        x = (float)((dx - _myLocalCoordSys.dOriginX) / _myLocalCoordSys.dUnitsperMetre);
        y = (float)((dy - _myLocalCoordSys.dOriginY) / _myLocalCoordSys.dUnitsperMetre);
    }

    static void GetHoleXY(string sHoleNum, string sGetWhat, ref double dX, ref double dY) {
        // Reads HolesAndTees.CSV with field 0 the hole number, fields 1–2 tee X,Y and fields 3–4
        // pin X,Y, in course units. Rows with fewer than five fields are skipped. The hole number
        // is compared as text, and the last matching row wins. With no match, dX and dY keep what
        // the caller passed in. sGetWhat must be exactly "TEE" or "PIN", and the file is read on
        // every call.
        string sFile = _sCourseRootPath + "\\RAWDATA\\LiveData\\HolesAndTees.CSV";
        string[] lines = File.ReadAllLines(sFile);

        foreach (string line in lines) {
            string[] f = line.Split(',');
            if (f.Length > 4) {
                if (f[0] == sHoleNum) {
                    if (sGetWhat == "TEE") {
                        dX = pelrito.pelritoUtils.ToDouble(f[1]);
                        dY = pelrito.pelritoUtils.ToDouble(f[2]);
                    }
                    if (sGetWhat == "PIN") {
                        dX = pelrito.pelritoUtils.ToDouble(f[3]);
                        dY = pelrito.pelritoUtils.ToDouble(f[4]);
                    }

                }
            }
        }

    }

    static void DeleteNode(Editor myEditor, string sNodeName) {
        // Removes the named node from the editor if it exists. A missing name is ignored, so
        // callers can delete before re-adding.
        int inx = myEditor.findNode(sNodeName);
        if (inx == -1)
            return;
        Node n = myEditor.getNode(inx);
        myEditor.removeNode(n);
        n.release();
    }

    /// <summary>
    /// Columns 3 and 4 are the pin position, so each flag is dropped onto the terrain at its pin.
    /// </summary>
    static void UpdateFlagLocations(Editor editor, mat4 transform, string sCSV) {

        // Without the CSV the user is told and no flag moves.
        if (!File.Exists(sCSV)) {
            MessageBox.Show("No Hole File");
            return;
        }
        string sFlagNode = _sCourseRootPath + "\\data\\ModelLibraries\\nodes\\" +
            "PBMastersFlag.node";
        string[] lines = File.ReadAllLines(sCSV);
        foreach (string line in lines) {

            string[] f = line.Split(',');
            if (f.Length > 4) {
                int iHole = pelrito.pelritoUtils.ToInt(f[0]);
                // Only rows whose first field parses to a positive hole number move a flag.
                if (iHole > 0) {
                    double dPinX = pelrito.pelritoUtils.ToDouble(f[3]);
                    double dPinY = pelrito.pelritoUtils.ToDouble(f[4]);
                    float lx = 0, ly = 0;
                    ToLocal(dPinX, dPinY, ref lx, ref ly);
                    // A Z of -999.9 asks SetNewNodeXYZ to drop the node onto the terrain, and an
                    // fdZ of 0 sets it right on the ground. A hole with no "Flag_<n>" node is
                    // skipped there.
                    SetNewNodeXYZ("Flag_" + iHole.ToString(), lx, ly, -999.9f, 0f);
                }
            }
        }
    }


    static void MoveSingleFlag(string sDef) {
        // An empty definition resets every flag to its pin through add_pins. Otherwise
        // "hole,x,y,range" in course units moves Flag_<hole> to that point, raised above the
        // terrain by the PUTTWHITELINEHGT setting.
        if (sDef == "") {
            add_pins();
        }
        else {
            string[] val = sDef.Split(',');
            // With fewer than four fields the flag stays where it is.
            if (val.Length < 4) return;
            string sHoleNumber = val[0];
            double dx = pelrito.pelritoUtils.ToDouble(val[1]);
            double dy = pelrito.pelritoUtils.ToDouble(val[2]);
            double dRange = pelrito.pelritoUtils.ToDouble(val[3]);

            float fFlagHgtAboveTee;
            fFlagHgtAboveTee = pelrito.pelritoUtils.ToFloat(pelrito.pelritoUtils.GetSetting("PUTTWHITELINEHGT",
                                                    _sCourseRootPath + "\\data\\CourseSettings.TXT"));

            float lx = 0, ly = 0;
            ToLocal(dx, dy, ref lx, ref ly);

            float deltaz = _myTer.getHeight(lx, ly);


            SetNewNodeXYZ("Flag_" + sHoleNumber, lx, ly, deltaz + fFlagHgtAboveTee, 0f);
        }
    }

    static void MoveRotatingRing(string sDef) {
        // Places the "HoleRing" node at a hole's pin or at a given point and shows it. "hole,PIN"
        // reads the pin from HolesAndTees.CSV; otherwise "hole,x,y,range" gives course
        // coordinates. The height is the terrain plus PUTTWHITELINEHGT. An empty definition does
        // nothing.
        if (sDef == "") {
        }
        else {
            string[] val = sDef.Split(',');
            string sHoleNumber = val[0];
            double dx = 0, dy = 0, dRange = 0;
            if (val[1] == "PIN") {
                GetHoleXY(sHoleNumber, "PIN", ref dx, ref dy);
            }
            else {
                if (val.Length < 4) return;
                dx = pelrito.pelritoUtils.ToDouble(val[1]);
                dy = pelrito.pelritoUtils.ToDouble(val[2]);
                dRange = pelrito.pelritoUtils.ToDouble(val[3]);
            }
            float fFlagHgtAboveTee;
            fFlagHgtAboveTee = pelrito.pelritoUtils.ToFloat(pelrito.pelritoUtils.GetSetting("PUTTWHITELINEHGT",
                                                    _sCourseRootPath + "\\data\\CourseSettings.TXT"));

            float lx = 0, ly = 0;
            ToLocal(dx, dy, ref lx, ref ly);
            float deltaz = _myTer.getHeight(lx, ly);
            SetNewNodeXYZ("HoleRing", lx, ly, deltaz + fFlagHgtAboveTee, 0f);
            SetNodeEnabled("HoleRing", true);
        }
    }

    static void UpdateDefaultCameras(Editor editor, mat4 transform, string sCSV) {

        // For each hole row, rebuilds camera "Cam<hole>" 10 above the ground behind the tee, aimed
        // at the ground point under the pin.
        if (!File.Exists(sCSV)) {
            MessageBox.Show("No Hole File");
            return;
        }
        string[] lines = File.ReadAllLines(sCSV);
        foreach (string line in lines) {

            string[] f = line.Split(',');
            if (f.Length > 4) {
                int iHole = pelrito.pelritoUtils.ToInt(f[0]);
                if (iHole > 0) {
                    double dTeeX = pelrito.pelritoUtils.ToDouble(f[1]);
                    double dTeeY = pelrito.pelritoUtils.ToDouble(f[2]);
                    double dFlagX = pelrito.pelritoUtils.ToDouble(f[3]);
                    double dFlagY = pelrito.pelritoUtils.ToDouble(f[4]);
                    float lfx = 0, lfy = 0;
                    ToLocal(dFlagX, dFlagY, ref lfx, ref lfy);

                    double dCamX = 0, dCamY = 0;
                    //define camera as 10 meters behind the tee, looking at the flag
                    double brg = pelrito.pelritoUtils.GetBearing(dTeeX, dTeeY, dFlagX, dFlagY);
                    pelrito.pelritoUtils.BrgDistCalc2D(dTeeX, dTeeY, brg, -10, ref dCamX, ref dCamY);
                    float lcx = 0, lcy = 0;
                    ToLocal(dCamX, dCamY, ref lcx, ref lcy);

                    // The old camera is deleted first, so reruns replace cameras rather than
                    // duplicate them.
                    DeleteNode(editor, "Cam" + iHole.ToString());
                    AddCamera(editor, lcx, lcy, 10, lfx, lfy, 0, transform, "Cam" + iHole.ToString(), false);
                }
            }
        }
    }


    static double get_playback_speed(Variable vCurrentTime) {
        // Script callback registered as "getplaybackspeed". It passes the script's current time to
        // the menu and returns the menu's playback speed.
        return _myMenu.getPlayBackSpeed(vCurrentTime.getFloat());
    }
    static void mouse_move(Variable vMode, Variable a0, Variable a1) {
        // Script callback registered as "mousemove". Mode -1 only records a0 as the camera
        // position. Other modes act according to _iClickMode, which the menu sets: 1 plants trees,
        // 2 adds flight path points, 3 and 13 add manual ball locations, and 4 picks a node to
        // tweak. Rays run from a0 to a1. Any exception is swallowed, so a failed click does not
        // reach the script.
        if (!_bProcessMouseMoves) return;
        try {
            int iMode = vMode.getInt();
            if (iMode == -1) {
                vec3 p0 = a0.getVec3();
                _dptCurrentCameraLoc.X = p0.x;
                _dptCurrentCameraLoc.Y = p0.y;
                _dptCurrentCameraLoc.Z = p0.z;
                return;
            }
            if (_iClickMode == 0) return;
            Editor editor = Editor.get();
            if (_iClickMode == 1) {
                int iHits = 0;
                string sTreeNode = "";
                double dScale = 0;
                double dRotate = 0;
                _myMenu.GetTreeParamaters(ref iHits, ref sTreeNode, ref dScale, ref dRotate);
                // When the menu reports zero hits, tree planting ends and the click mode returns
                // to 0.
                if (iHits==0)
                {
                    _iClickMode = 0;
                    return;
                }

                vec3 p0 = a0.getVec3();
                vec3 p1 = a1.getVec3();
                Log.warning("v1={0} {1} {2}", p0.x, p0.y, p0.z);
                Log.warning("v2={0} {1} {2}", p1.x, p1.y, p1.z);
                vec3 v0 = new vec3();
                vec3 hit_point = new vec3();
                vec4 hit_normal = new vec4();
                if (_myTer == null)
                    return;
                // A positive count means the ray hit the terrain; v0 then holds the hit point used
                // as the tree position.
                int n = _myTer.getIntersection(p0, p1, ref v0, ref hit_point, ref hit_normal, 0, 0);
                if (n > 0) {
                    string sPath = _sCourseRootPath + "\\data\\ModelLibraries\\nodes\\" + sTreeNode + ".node";
                    // Tick-based names keep each planted tree's name unique.
                    AddExternalNode(editor, sPath, v0.x, v0.y, (float)dScale, (float)dRotate, _myTer, "Tree" + DateTime.Now.Ticks.ToString());
                }
            }
            else if (_iClickMode == 2) {
                //BALL FLIGHTPATHS
                vec3 p0 = a0.getVec3();
                // Mode 0 sends a0 itself as a type-1 track point. Mode 1 casts the ray onto the
                // terrain and sends the hit, raised by 1, as a type-2 point.
                if (iMode == 0) {
                    bool bRes = _myMenu.AddTrackPoint(1, p0.x, p0.y, p0.z, true);
                }
                else if (iMode == 1) {
                    vec3 p1 = a1.getVec3();
                    vec3 v0 = new vec3();
                    vec3 hit_point = new vec3();
                    vec4 hit_normal = new vec4();
                    if (_myTer== null) {
                       return;
                    }
                    int n = _myTer.getIntersection(p0, p1, ref v0, ref hit_point, ref hit_normal, 0, 0);
                    if (n > 0) {
                        bool bRes = _myMenu.AddTrackPoint(2, v0.x, v0.y, v0.z + 1f, true);
                    }//intersected
                    else {
                        MessageBox.Show("NO Intersection");
                    }
                }//mode =1


            } else if (_iClickMode == 3) {
                //putting STEP
                if (iMode == 1) {
                    vec3 p0 = a0.getVec3();
                    vec3 p1 = a1.getVec3();
                    vec3 v0 = new vec3();
                    vec3 hit_point = new vec3();
                    vec4 hit_normal = new vec4();
                    if (_myTer==null) return;
                    int n = _myTer.getIntersection(p0, p1, ref v0, ref hit_point, ref hit_normal, 0, 0);
                    if (n > 0) {
                        _myMenu.AddManualBallLocation(v0.x, v0.y, v0.z);
                    }
                }

            } else if (_iClickMode == 4) {
                //Tweak The NODE
                if (iMode == 1) {
                    vec3 p0 = a0.getVec3();
                    vec3 p1 = a1.getVec3();
                    vec3 hit_loc = new vec3();
                    vec3 hit_point = new vec3();
                    vec4 hit_normal = new vec4();
                    int s = 0;
                    int r = 0;
                    Node nTweak = editor.getIntersection(p0, p1, ref hit_loc, ref hit_point, ref hit_normal, ref s, ref r);
                    // Any editor node can be picked except the terrain. A hit whose X and Y are
                    // both exactly 0 counts as no hit.
                    if (nTweak != null && (hit_loc.x != 0 || hit_loc.y != 0)) {
                        string sName = nTweak.getName();
                        mat4 t = nTweak.getWorldTransform();
                        if (sName == "MainTerrain") return;

                        // The position comes from the world transform's translation column, and
                        // m00 is sent as the scale value.
                        _myMenu.SetNodeForTweak(sName, t.m03, t.m13, t.m23, t.m00);
                    }
                }

            } else if (_iClickMode == 13) {
                //Syvatro Tweak
                if (iMode == 1) {
                    vec3 p0 = a0.getVec3();
                    vec3 p1 = a1.getVec3();
                    vec3 v0 = new vec3();
                    vec3 hit_point = new vec3();
                    vec4 hit_normal = new vec4();
                    if (_myTer==null) return;
                    int n = _myTer.getIntersection(p0, p1, ref v0, ref hit_point, ref hit_normal, 0, 0);
                    if (n > 0) {
                        _myMenu.AddManualBallLocationForSyvaTro(v0.x, v0.y, v0.z);
                    }
                }
            }

        } catch {


        } //for now ignore
    }//mouse move


    static void ExternalAddSphere(string sXYZ, string sName) {

        // "x,y,z" in local units gives a radius-1 sphere that casts shadows; menu function 40 uses
        // it for key-frame markers.
        Editor editor = Editor.get();
        string[] val = sXYZ.Split(',');
        float lx = (float)pelrito.pelritoUtils.ToDouble(val[0]);
        float ly = (float)pelrito.pelritoUtils.ToDouble(val[1]);
        float lz = (float)pelrito.pelritoUtils.ToDouble(val[2]);
        AddSphere(editor, lx, ly, lz, 1f, sName, false, true);
    }


    static void ExternalAddSphere2(string sXYZ, string sName) {

        // "x,y,z" places a putt cylinder node, then SetNewNodeScale writes 100 into all three
        // diagonal entries.
        Editor editor = Editor.get();
        string[] val = sXYZ.Split(',');
        float lx = pelrito.pelritoUtils.ToFloat(val[0]);
        float ly = pelrito.pelritoUtils.ToFloat(val[1]);
        float lz = pelrito.pelritoUtils.ToFloat(val[2]);
        AddCylinderPuttNode(editor, lx, ly, lz, 1, 1, sName, false, false);
        SetNewNodeScale(sName, 100, 100, 100);

    }



    static void HideShowFocalTarget(string sOn, string sName) {

        // "0" hides the named node; any other value shows it.
        if (sOn == "0") {
            SetNodeEnabled(sName, false);
            return;

        }
        else {
            SetNodeEnabled(sName, true);
        }
    }

    static void MoveFocalTarget(string sXYZ, string sName) {
        // Needs at least six fields: x, y and z in local units, and a visibility flag in field 5.
        // "0" hides the node before it moves; any other value shows it after the move.
        string[] val = sXYZ.Split(',');
        float slx = pelrito.pelritoUtils.ToFloat(val[0]);
        float sly = pelrito.pelritoUtils.ToFloat(val[1]);
        float slz = pelrito.pelritoUtils.ToFloat(val[2]);
        if (val[5] == "0") {
            SetNodeEnabled(sName, false);
        }
        SetNewNodeXYZ(sName, slx, sly, slz, 0);
        if (val[5] != "0") {
            SetNodeEnabled(sName, true);
        }
    }


    static void RemoveRecordBalls() {
        // Removes key-frame spheres and the focal target. After each removal the index steps back,
        // so the node that takes this index is checked next rather than skipped.
        Editor editor = Editor.get();
        int i = 0;
        while (i < editor.getNumNodes()) {
            Node n = editor.getNode(i);
            string s = n.getName();
            if (s.StartsWith("KeyFrame") || s.StartsWith("FocalTarget")) {
                editor.removeNode(n);
                i--;
            }
            i++;
        }
    }

    static void LoadTerrain() {

        // Creates the terrain object only once and reloads into it on later calls, from
        // data\<course>.TER. It is named "MainTerrain", the name Main searches for and mouse_move
        // excludes from picking. When the file is missing, the object stays in _myTer but is not
        // added to the editor.
        mat4 trDefTrans = MathLib.translate(new vec3(0, 0, 0));

        Editor editor = Editor.get();

        if (_myTer == null) {
            _myTer = ObjectTerrain.create();
        }
        string sFile = _sCourseRootPath + "\\data\\" + _sCourseName + ".TER";
        if (!File.Exists(sFile)) {
            MessageBox.Show("Terrain Not Found");
            return;

        }
        int i = _myTer.loadTerrain(sFile);
        _myTer.setMaterial("terrain_base", 0);
        _myTer.setProperty("surface_base", 0);
        _myTer.setName("MainTerrain");
        _myTer.setTerrainName(_sCourseName + ".TER");
        editor.addNode(_myTer.getNode());
    }

    static void LoadSRTMTerrain() {
        // Loads data\<course>_SRTM.TER as a separate collidable terrain named "SRTMTerrain". Its
        // offset is the OriginX/Y/Z_SRTM settings taken through ToLocal, with Z measured from the
        // main origin's Z. It is not stored in _myTer, so placement code never samples it.
        mat4 trDefTrans = MathLib.translate(new vec3(0, 0, 0));
        MessageBox.Show("Start SRTM");
        Editor editor = Editor.get();
        ObjectTerrain oTer = ObjectTerrain.create();

        int i = oTer.loadTerrain(_sCourseRootPath + "\\data\\" + _sCourseName + "_SRTM.TER");
        oTer.setMaterial("terrain", 0);
        oTer.setName("SRTMTerrain");
        oTer.setTerrainName(_sCourseName + "_SRTM.TER");
        oTer.setCollider(1);
        string sCSV = _sCourseRootPath + "\\data\\CourseSettings.TXT";
        double dOrgX = pelrito.pelritoUtils.ToDouble(pelrito.pelritoUtils.GetSetting("OriginX_SRTM", sCSV));
        double dOrgY = pelrito.pelritoUtils.ToDouble(pelrito.pelritoUtils.GetSetting("OriginY_SRTM", sCSV));
        double dOrgZ = pelrito.pelritoUtils.ToDouble(pelrito.pelritoUtils.GetSetting("OriginZ_SRTM", sCSV));
        float lx = 0, ly = 0;
        float lz = (float)(dOrgZ - _myLocalCoordSys.dOriginZ);
        ToLocal(dOrgX, dOrgY, ref lx, ref ly);
        mat4 trTrans = MathLib.translate(new vec3(lx, ly, lz));
        oTer.setWorldTransform(trTrans);
        editor.addNode(oTer.getNode());
        MessageBox.Show(i.ToString() + "Terrain Imported");
    }


    static void LoadSRTMMeshes() {
        // Looks for up to 25 tiles named SRTM<x>x<y>.mesh on a 5 by 5 grid of 2048-unit cells
        // centred on the origin. Each tile uses a material with the tile's own name, as created by
        // LoadSRTMAerialAsMaterial.
        int iLoaded = 0;
        int iCnt = 5;
        MessageBox.Show("Start SRTM");
        Editor editor = Editor.get();
        for (int iX = 0; iX < iCnt; iX++) {
            for (int iY = 0; iY < iCnt; iY++) {
                string sID = "SRTM" + iX.ToString() + "x" + iY.ToString();
                string sFile = _sCourseRootPath + "\\data\\SRTM_meshes\\" + sID + ".mesh";
                if (File.Exists(sFile)) {
                    // iMid is 2, so tile 0x0 sits at (-4096, 4096), tile 2x2 at the origin and
                    // tile 4x4 at (4096, -4096); a higher Y index moves a tile toward negative Y.
                    int iMid = (iCnt - 1) / 2;
                    float dx1 = (iX - iMid) * 2048;
                    float dy1 = (iMid - iY) * 2048;
                    float dz1 = 0;
                    ObjectMeshStatic mesh_fase = ObjectMeshStatic.create(sFile, 0);
                    for (int i = 0; i < mesh_fase.getNumSurfaces(); i++) {
                        mesh_fase.setMaterial(sID, i);
                        mesh_fase.setProperty("surface_base", i);
                    }
                    mat4 trTrans = MathLib.translate(new vec3(dx1, dy1, dz1));
                    mesh_fase.setWorldTransform(trTrans);
                    mesh_fase.setName(Path.GetFileNameWithoutExtension(sFile));
                    editor.addNode(mesh_fase.getNode());
                    iLoaded += 1;
                }
            }//for Y
        }//for x
        MessageBox.Show(iLoaded.ToString() + " SRTM Meshes Imported");
    }//LoadSRTMMeshes


    static void LoadSRTMAerialAsMaterial() {
        // For each mesh in SRTM_meshes, inherits mesh_base into the last material library under
        // the mesh's file name. It sets the specular_scale slider to 0.3 and specular_power to 2,
        // and uses SRTM_Tiles\<name>.dds as texture 0 when that file is present. The count shown
        // includes materials left without a texture.
        string[] fileEntries = Directory.GetFiles(_sCourseRootPath + "\\data\\SRTM_meshes", "*.mesh");
        Materials mats = Materials.get();
        string libName = mats.getLibraryName(mats.getNumLibraries() - 1);
        int iMatCnt = 0;
        foreach (string sFile in fileEntries) {
            string sNameNoExt = Path.GetFileNameWithoutExtension(sFile);
            int iRes = mats.inheritMaterial("mesh_base", libName, sNameNoExt);
            Material m1 = mats.findMaterial(sNameNoExt);
            for (int p = 0; p < m1.getNumParameters(); p++) {
                string sParName = m1.getParameterName(p);
                if (sParName == "specular_scale") {
                    m1.setParameterSlider(p, .3f);
                }
                if (sParName == "specular_power") {
                    m1.setParameterSlider(p, 2f);
                }
            }
            string sTileName = _sCourseRootPath + "\\data\\SRTM_Tiles\\" + sNameNoExt + ".dds";
            if (File.Exists(sTileName)) {
                m1.setImageTextureName(0, sTileName);
            }
            iMatCnt++;
        }

        MessageBox.Show(iMatCnt.ToString() + " SRTM Materials Created");
    }//LoadSRTMMaterials

    static void LoadAerial() {
        // Takes a fast path when Tiles\CourseGrain.dds exists: it applies whatever per-surface
        // tiles are there plus that overview texture. Otherwise it cuts
        // RAWDATA\Aerial\<course>.jpg into one tile per terrain surface, named by the two-digit
        // surface X and Y, and writes the overview.
        string sCSV = _sCourseRootPath + "\\data\\CourseSettings.TXT";
        bool bResizeAerial = true;
        if (_myTer == null) {
            MessageBox.Show("No terrain node");
            return;
        }
        string sTilesPath = _sCourseRootPath + "\\data\\Tiles";
        Directory.CreateDirectory(sTilesPath);
        string sResFile = sTilesPath + "\\CourseGrain.dds";
        string sFile = _sCourseRootPath + "\\RAWDATA\\Aerial\\" + _sCourseName + ".jpg";
        MessageBox.Show("Load " + sFile);
        if (File.Exists(sResFile)) {
            int iSurfaceX = _myTer.getSurfacesX();
            int iSurfaceY = _myTer.getSurfacesY();
            for (int x = 0; x < iSurfaceX; x++) {
                for (int y = 0; y < iSurfaceY; y++) {
                    string sTileId = x.ToString("00") + "x" + y.ToString("00");
                    string sTileFile = sTilesPath + "\\" + sTileId + ".dds";
                    if (File.Exists(sTileFile)) {
                        _myTer.setSurfaceDiffuseTextureName(x, y, sTileFile);
                    }
                }
            }
            _myTer.setDiffuseTextureName(sResFile);
            MessageBox.Show("Aerial Quickly Applied");
            return;
        }//file exists
        MessageBox.Show("Aerial Needs Carving-This will take a few mins");
        if (!File.Exists(sFile)) {
            MessageBox.Show("Not Found" + sFile);
            return;
        }
        Image img = Image.create();
        img.load(sFile);

        // After the vertical flip, surface row 0 receives the bottom strip of the source photo.
        img.flipY();
        img.convertToFormat(Image.FORMAT_RGB8);

        int iSurfaceX1 = _myTer.getSurfacesX();
        int iSurfaceY1 = _myTer.getSurfacesY();
        Image newImg = Image.create();

        int iWid = img.getHeight(0);
        int iHgt = img.getWidth(0);

        // Tiles are saved at 1024 square only when a source tile is at least 5000 pixels wide, and
        // at 256 otherwise. Example: an 8192-pixel photo over 4 surfaces gives 2048-pixel source
        // tiles, which are saved at 256.
        int iTileRes = 1024;
        int iYTileSize = (img.getHeight(0) / iSurfaceY1);
        // Integer division drops leftover pixels past the last full tile in each direction.
        int iXTileSize = (img.getWidth(0) / iSurfaceX1);
        if (iXTileSize < 5000)
            iTileRes = 256;
        for (int x = 0; x < iSurfaceX1; x++) {
            for (int y = 0; y < iSurfaceY1; y++) {
                string sTileId = x.ToString("00") + "x" + y.ToString("00");
                string sTileFile = sTilesPath + "\\" + sTileId + ".dds";
                // Tiles already on disk are kept, so a rerun only cuts the missing ones.
                if (!File.Exists(sTileFile)) {
                    newImg.create2D(iXTileSize, iYTileSize, Image.FORMAT_RGB8, 1);
                    newImg.copy(img, 0, 0, iXTileSize * x, iYTileSize * y, iXTileSize, iYTileSize, 0);
                    if (bResizeAerial) {
                        newImg.resize(iTileRes, iTileRes, Image.FILTER_LINEAR);
                    }
                    newImg.createMipmaps(1, 1);
                    newImg.save(sTileFile, 0.85f);
                    newImg.clear();
                }
                _myTer.setSurfaceDiffuseTextureName(x, y, sTileFile);
            }
        }
        // The whole photo is shrunk to 512 square and saved as CourseGrain.dds, whose existence
        // makes later calls take the fast path. The shrink comes after the cutting, so the tiles
        // keep full resolution.
        img.resize(512, 512, Image.FILTER_LINEAR);
        img.save(sResFile, 0.85f);
        _myTer.setDiffuseTextureName(sResFile);
        newImg.release();
        MessageBox.Show("Aerial Applied");
    }//loadaerial

    static void add_cameras() {


        mat4 trDefTrans = MathLib.translate(new vec3(0, 0, 0));
        // Rebuilds the default hole cameras from HolesAndTees.CSV. A terrain is needed; without
        // one the method returns after the first message.
        MessageBox.Show("Start");
        Editor editor = Editor.get();
        if (_myTer == null) return;


        UpdateDefaultCameras(editor, trDefTrans, _sCourseRootPath + "\\RAWDATA\\LiveData\\HolesAndTees.CSV");
        MessageBox.Show("Cameras Done");
    }

    static void add_pins() {


        // Moves every flag to its pin without showing any message; MoveSingleFlag uses it with an
        // empty definition, and so does menu function 80.
        mat4 trDefTrans = MathLib.translate(new vec3(0, 0, 0));
        Editor editor = Editor.get();
        if (_myTer == null) return;


        UpdateFlagLocations(editor, trDefTrans, _sCourseRootPath + "\\RAWDATA\\LiveData\\HolesAndTees.CSV");
    }


    static void add_trees() {

        // Plants Broadleaf_Wide trees in pairs along each hole's tee-to-pin line, the two trees of
        // a pair on opposite sides, and names them Tree1, Tree2 and so on.
        mat4 trDefTrans = MathLib.translate(new vec3(0, 0, 0));
        MessageBox.Show("Start");
        Editor editor = Editor.get();
        if (_myTer == null) return;

        int iTreeID = 1;

        string sFile = _sCourseRootPath + "\\data\\ModelLibraries\\nodes\\Broadleaf_Wide.node";

        string sCSV = _sCourseRootPath + "\\RAWDATA\\LiveData\\HolesAndTees.CSV";
        if (!File.Exists(sCSV)) {
            MessageBox.Show("No Hole File");
            return;
        }
        string[] lines = File.ReadAllLines(sCSV);
        foreach (string line in lines) {

            string[] f = line.Split(',');
            if (f.Length > 4) {
                int iHole = pelrito.pelritoUtils.ToInt(f[0]);
                if (iHole > 0) {
                    double dX1 = pelrito.pelritoUtils.ToDouble(f[1]);
                    double dY1 = pelrito.pelritoUtils.ToDouble(f[2]);
                    double dX2 = pelrito.pelritoUtils.ToDouble(f[3]);
                    double dY2 = pelrito.pelritoUtils.ToDouble(f[4]);
                    double dBRG = pelrito.pelritoUtils.GetBearing(dX1, dY1, dX2, dY2);
                    double dLen = pelrito.pelritoUtils.GetDist(dX1, dY1, dX2, dY2);
                    double dAddedLen = 0;
                    double dSideDist = 0, dStep = 0, dScale = 0, dRotate = 0;
                    // Two trees are placed per step, one on each side of the tee-to-pin line. Each
                    // sits 50–75 m out, with steps of 20–30 m and a scale of 0.5–1.0. The side
                    // distance, step, scale and rotation reset for each tree.
                    System.Random oRandom = new Random();
                    // The do-while plants at least one pair even when tee and pin coincide.
                    // Example: a hole 300 long with steps near 25 gets about 12 pairs.
                    do {
                        for (int i = 1; i <= 2; i++) {
                            dSideDist = 50;
                            dStep = 20;
                            dScale = .5;
                            dRotate = 0;
                            double dTreeX = 0;
                            double dTreeY = 0;
                            double dChildBrg = dBRG;
                            dSideDist += oRandom.NextDouble() * 25;
                            dStep += oRandom.NextDouble() * 10;
                            dScale += oRandom.NextDouble() * .5;
                            dRotate += oRandom.NextDouble() * 360;

                            // First the point dAddedLen along the centre line is found. The
                            // bearing is then turned by PIDIV2 one way or the other, and the tree
                            // steps out by the side distance.
                            pelrito.pelritoUtils.BrgDistCalc2D(dX1, dY1, dChildBrg, dAddedLen, ref dTreeX, ref dTreeY);
                            if (i == 1)
                                dChildBrg -= pelrito.pelritoUtils.PIDIV2;
                            else
                                dChildBrg += pelrito.pelritoUtils.PIDIV2;
                            pelrito.pelritoUtils.BrgDistCalc2D(dTreeX, dTreeY, dChildBrg, dSideDist, ref dTreeX, ref dTreeY);
                            float lx = 0, ly = 0;
                            ToLocal(dTreeX, dTreeY, ref lx, ref ly);
                            AddExternalNode(editor, sFile, lx, ly, (float)dScale, (float)dRotate, _myTer, "Tree" + iTreeID.ToString());
                            iTreeID++;
                        }
                        dAddedLen += dStep;
                    } while (dAddedLen < dLen);
                }//hole num values>0
            }//if greater than 4
        }//for each line
        MessageBox.Show("Flag Done");
    }//add_trees

    static void info_scene() {
        // Logs each editor node's index, type, name and bound-sphere X,Y. For terrain nodes it
        // also shows message boxes with the material count and the first material's name.
        Editor editor = Editor.get();
        Log.message("Editor nodes: {0}\n", editor.getNumNodes());
        for (int i = 0; i < editor.getNumNodes(); i++) {
            Node node = editor.getNode(i);
            vec3 p = new vec3(node.getWorldBoundSphere().getCenter());
            Log.message("{0}: {1}: {2}: {3} {4}\n", i, node.getTypeName(), node.getName(), p.x, p.y);
            if (node.getTypeName() == "ObjectTerrain") {
                ObjectTerrain oTer = ObjectTerrain.create(node);
                MessageBox.Show(oTer.getNumMaterials().ToString());
                if (oTer.getNumMaterials() > 0) {
                    MessageBox.Show(oTer.getMaterialName(0));
                }

            }

        }

        // create a dummy node to keep the editor player in the scene
        Node dummy = NodeDummy.create();
        // The dummy player then becomes the editor's player.
        Player player = Player.create(dummy);
        editor.setPlayer(player);
    }

    static void AboutMe() {
        // Shows a greeting, then opens the side menu.
        MessageBox.Show("Hi Unigine");
        LoadMainMenu();
    }

    static void LoadMainMenu() {

        // A form that has been disposed, as a closed modeless form is, is dropped and rebuilt. The
        // handler is attached only when the form is created, so repeated calls do not deliver each
        // menu event twice. Each call reruns myInit with the data folder and shows the form on
        // top.
        if (_myMenu != null) {
            if (_myMenu.IsDisposed) _myMenu = null;
        }

        if (_myMenu == null) {
            _myMenu = new frmMySideMenu();
            _myMenu.myMainMenuEvent += new EventHandler(myMainMenuEvent);
        }
        _myMenu.TopMost = true;
        _myMenu.myInit(_sCourseRootPath + "\\data");
        _myMenu.Show();
    }//main_menu

    static void ShowEditorUI(bool bVis) {
        // Loads or quits the editor interface through console commands, then flushes the console.
        Unigine.Console unigcon = Unigine.Console.get();
        if (bVis == false) {
            unigcon.run("editor_quit");
        }
        if (bVis == true) unigcon.run("editor_load");
        unigcon.flush();
    }

    static string GetDefaultedSetting(string sSetting, string sSettingFile, string sDefault) {
        // Returns sDefault whenever GetSetting yields an empty string.
        string sValue = pelrito.pelritoUtils.GetSetting(sSetting, sSettingFile);
        if (sValue == "") {
            sValue = sDefault;
        }
        return sValue;
    }


    static void LoadCoordSys() {
        // Reads OriginX, OriginY and OriginZ from CourseSettings.TXT and fixes dUnitsperMetre at
        // 1. Main calls this before anything is placed.
        string sCSV = _sCourseRootPath + "\\data\\CourseSettings.TXT";
        _myLocalCoordSys.dOriginX = pelrito.pelritoUtils.ToDouble(pelrito.pelritoUtils.GetSetting("OriginX", sCSV));
        _myLocalCoordSys.dOriginY = pelrito.pelritoUtils.ToDouble(pelrito.pelritoUtils.GetSetting("OriginY", sCSV));
        _myLocalCoordSys.dOriginZ = pelrito.pelritoUtils.ToDouble(pelrito.pelritoUtils.GetSetting("OriginZ", sCSV));
        double dExtentX = pelrito.pelritoUtils.ToDouble(pelrito.pelritoUtils.GetSetting("ExtentX", sCSV));
        _myLocalCoordSys.dUnitsperMetre = 1;
    }

    static void LoadCourseVariables() {
        // Reads the ball height offsets, arc speeds and pipe width factors, each with a default
        // used when the setting is empty. InitSyvaTroPipes reads SYVATROPIPEWIDTHFACTOR again.
        string sCSV = _sCourseRootPath + "\\data\\CourseSettings.TXT";
        _fPuttBallHeighOffset = pelrito.pelritoUtils.ToFloat(GetDefaultedSetting("PUTTBALLHEIGHTOFFSET", sCSV, "0.05"));
        _fDriveBallHeighOffset = pelrito.pelritoUtils.ToFloat(GetDefaultedSetting("DriveBallHeightOffset", sCSV, "0.3"));
        _dDriveArcsperSec = pelrito.pelritoUtils.ToDouble(GetDefaultedSetting("DriveArcSpeed", sCSV, "50"));
        _dPuttArcsperSec = pelrito.pelritoUtils.ToDouble(GetDefaultedSetting("PuttArcSpeed", sCSV, "50"));
        _fSyvatroPipeWidthfactor = pelrito.pelritoUtils.ToFloat(GetDefaultedSetting("SYVATROPIPEWIDTHFACTOR", sCSV, "1"));
        _fPuttPipeWidthfactor = pelrito.pelritoUtils.ToFloat(GetDefaultedSetting("PUTTPIPEWIDTHFACTOR", sCSV, ".1"));
        _fPlayerPipeWidthfactor = pelrito.pelritoUtils.ToFloat(GetDefaultedSetting("PLAYERPIPEWIDTHFACTOR", sCSV, ".1"));
    }//LoadCourseVariables

    #region Scene
    static void JumpToCamera(string sCamName) {
        // Switches the active view to the named camera node, such as "Cam7" from menu function 10.
        Editor editor = Editor.get();
        SetCamera(editor, sCamName);
    }//jump camera

    static void JumpToStaticCamera(int iHoleNum, float x, float y, float z) {
        // Raises PuttCam<hole> 20 above the given point, normally the middle of the putt. Its
        // local transform is then copied onto PuttCamDynamic, so the dynamic camera takes the same
        // spot and orientation. If either camera node is missing, the method ends early.
        SetNewNodeXYZ("PuttCam" + iHoleNum.ToString(), x, y, z + 20, 0);

        //view from the top
        Editor editor = Editor.get();
        int inx = editor.findNode("PuttCam" + iHoleNum.ToString());
        if (inx < 0) return;
        Node n = editor.getNode(inx);

        PlayerDummy myPlay = PlayerDummy.create(n);
        mat4 t = n.getTransform();

        string sDynamicCam = "PuttCamDynamic";
        inx = editor.findNode(sDynamicCam);
        if (inx == -1) return;
        Node n2 = editor.getNode(inx);
        n2.setTransform(t);
    }//jump camera

    static void ValidateFlyingCamera() {
        // Makes FlyingCam a persecutor player that follows FlyingCamFocus with collision off, and
        // sets it as the active player. Nothing happens without FlyingCam.
        Editor editor = Editor.get();
        string sFlyingCam = "FlyingCam";
        int inx = editor.findNode(sFlyingCam);
        if (inx == -1) return;
        PlayerPersecutor myPersecutor = PlayerPersecutor.create(editor.getNode(inx));
        int focusInx = editor.findNode("FlyingCamFocus");
        myPersecutor.setTarget(editor.getNode(focusInx));
        myPersecutor.setCollision(0);
        Game g = Game.get();
        g.setPlayer(myPersecutor);
    }


    static void AnimateShot(string sTRACK) {
        // Builds the hole 1 sphere path when no ShotNode exists yet, then asks the world script's
        // MyLoadTrack to load the named track.
        if (!AnyCylinderSegments()) {
            MessageBox.Show("Adding Cylinders");
            AddCylinderSegments("1");
        }//kickstart
        Engine engine = Engine.get();
        engine.runWorldFunction(new Variable("MyLoadTrack"), new Variable(sTRACK), new Variable(0));
    }

    static Variable AnimateFlyThrough(string sTRACK) {
        // Makes the same script call after setting up the flying camera, and returns the script's
        // result.
        ValidateFlyingCamera();
        Engine engine = Engine.get();
        return engine.runWorldFunction(new Variable("MyLoadTrack"), new Variable(sTRACK), new Variable(0));
    }

    static void DisablePersecutorCollisionTests() {
    }//disable persecutor


    static void StartAnimiationPlayback(string sStartTime) {
        // Parses the start time and passes it to the world script's MyStartAnimiationPlayback.
        Engine engine = Engine.get();
        float f = pelrito.pelritoUtils.ToFloat(sStartTime);
        DisablePersecutorCollisionTests();
        engine.runWorldFunction(new Variable("MyStartAnimiationPlayback"), new Variable(f));
    }//StartAnimiationPlayback

    /// <summary>
    /// Returns heights along a circular arc over dTargetArcLen, one value per dInterval from 0,
    /// each measured from the arc's start height. There is one value per step below the length, so
    /// 100 with an interval of 10 gives 10 values, at 0 through 90.
    /// </summary>
    static List<float> BuildShotZs(float dTargetArcLen,
                                  float dInterval) {

        List<float> myArcValues = new List<float>();

        float dAlong = 0;
        float myz = 0;

        //default settings indicate that the arc should start at zero
        float dHgtFactor = .6f;
        // The circle radius. For a length of 100 and a factor of .6 it is 100 / 2 / .6
        // = 83.33.
        float dRadius = dTargetArcLen / 2 / dHgtFactor;

        float dAdj = 0;

        // For a length of 100, dAdj = 0.4 × 83.33 − 83.33 = −50 and dMidValue = √(83.33² − 50²) =
        // 66.67, the circle's height at the start, so the first z is 0.
        dAdj = (1 - dHgtFactor) * dRadius - dRadius;
        float dMidValue = (float)Math.Sqrt(dRadius * dRadius - dAdj * dAdj);
        for (dAlong = 0; dAlong < dTargetArcLen; dAlong += dInterval) {
            dAdj = dAlong + (1 - dHgtFactor) * dRadius - dRadius;
            // At 50 along, dAdj is 0 and z = 83.33 − 66.67 = 16.67, the peak; the values fall back
            // toward 0 as the distance along nears 100.
            myz = (float)(Math.Sqrt(dRadius * dRadius - dAdj * dAdj)) - dMidValue;
            myArcValues.Add(myz);
        }
        return myArcValues;
    }//


    static string EnableNodeXML(int iNode, double dTime) {
        // Builds one track parameter for node ShotNode<n>, disabled at time 0 and enabled at
        // dTime. The invariant culture keeps a dot as the decimal mark, so 0.3 is written "0.30"
        // in any locale.
        string sXML = "<parameter type=\"node.enabled\" name=\"ShotNode" + iNode.ToString() + "\">" + System.Environment.NewLine;
        sXML += "<key time=\"0\">0</key>" + System.Environment.NewLine;
        sXML += "<key time=\"" + dTime.ToString("0.00", CultureInfo.InvariantCulture) + "\">1</key>" + System.Environment.NewLine;
        sXML += "</parameter>";
        return sXML;
    }


    static void WriteTrackAnimationXML(int iNodeCnt) {
        // Spreads the enable times evenly over 0 to 1, so 10 nodes get 0, 0.1, …, 0.9. The list
        // replaces {NODEENABLELIST} in a template track, and the result is written out as
        // AnimateShot.track.
        string s = "";
        double dTime = 0;
        double dTimeInc = 1d / iNodeCnt;
        for (int i = 0; i < iNodeCnt; i++) {
            s += EnableNodeXML(i, dTime) + System.Environment.NewLine;
            dTime += dTimeInc;
        }
        string sFile = @"D:\my UniGen Projects\TEMPLATEWORLD\Resources\NodeEnable.track";
        string text = File.ReadAllText(sFile);

        text = text.Replace("{NODEENABLELIST}", s);
        string sTarget = @"D:\my UniGen Projects\IDE_WORLD\Data\Tracks\AnimateShot.track";
        File.WriteAllText(sTarget, text);
    }


    static void ClearCylinderSegments() {
        // Removes every ShotNode sphere, stepping the index back after each removal so no node is
        // skipped.
        Editor editor = Editor.get();
        int iCnt = editor.getNumNodes();
        for (int i = 0; i < editor.getNumNodes(); i++) {
            Node n = editor.getNode(i);
            if (n.getName().StartsWith("ShotNode")) {
                editor.removeNode(n);
                i--;
            }
        }//i
    }//ClearCylinderSegments


    static bool AnyCylinderSegments() {
        // Returns true as soon as any editor node name starts with "ShotNode".
        Editor editor = Editor.get();
        int iCnt = editor.getNumNodes();
        for (int i = 0; i < editor.getNumNodes(); i++) {
            Node n = editor.getNode(i);
            if (n.getName().StartsWith("ShotNode")) return true;
        }
        return false;
    }


    static ObjectMeshStatic AddSphere(Editor editor, float lx, float ly, float lz,
                                             float fRad, string sName, bool bDisabled, bool bShadow) {

        // Builds a fresh sphere mesh per call and wraps it in a static mesh at the given local
        // point, with mesh_base on every surface. bDisabled adds it hidden, and a false bShadow
        // turns off both normal and world shadows on surface 0. LoadRandomSpheres releases the
        // returned object right after the call.
        Mesh myMesh=Mesh.create();

        myMesh.addSphereSurface("S1", fRad, 5, 100);

        ObjectMeshStatic mesh = ObjectMeshStatic.create(myMesh);
        mesh.setWorldTransform(MathLib.translate(new vec3(lx, ly, lz)));
        for (int i = 0; i < mesh.getNumSurfaces(); i++) {
            mesh.setMaterial("mesh_base", i);
            mesh.setProperty("surface_base", i);
        }
        if (bDisabled)
            mesh.setEnabled(0);
        mesh.setName(sName);
        if (!bShadow) {
            mesh.setCastShadow(0, 0);
            mesh.setCastWorldShadow(0, 0);

        }
        editor.addNode(mesh);
        return mesh;
    }//ADDSPHERE

    static ObjectMeshStatic AddCylinder(Editor editor, float lx, float ly, float lz,
                                         float fRad, float fLen, string sName, bool bDisabled, bool bShadow) {

        // Cylinder counterpart of AddSphere, built from a cylinder surface of radius fRad and
        // length fLen.
        Mesh myMesh = Mesh.create();
        myMesh.addCylinderSurface("S1", fRad, fLen, 3, 8);
        ObjectMeshStatic mesh = ObjectMeshStatic.create(myMesh);
        mesh.setWorldTransform(MathLib.translate(new vec3(lx, ly, lz)));
        for (int i = 0; i < mesh.getNumSurfaces(); i++) {
            mesh.setMaterial("mesh_base", i);
            mesh.setProperty("surface_base", i);
        }
        if (bDisabled)
            mesh.setEnabled(0);
        mesh.setName(sName);
        if (!bShadow) {
            mesh.setCastShadow(0, 0);
            mesh.setCastWorldShadow(0, 0);

        }
        editor.addNode(mesh);
        return mesh;
    }



    static NodeReference AddCylinderPuttNode(Editor editor, float lx, float ly, float lz,
                                             float fRad, float fLen, string sName, bool bDisabled, bool bShadow) {

        // Creates a reference to resources\PuttCylinder.node at a local point, or to
        // AimPointLineCylinder.node when the name starts with "Aim". Only the position is set;
        // PreparePutt and PrepareAimLine turn and stretch the node later. A missing file only
        // raises a message, and the reference is still created.
        string sCYLINDERPUTT = _sCourseRootPath + "\\resources\\" + "PuttCylinder.node";
        if (sName.StartsWith("Aim")) {
            sCYLINDERPUTT = _sCourseRootPath + "\\resources\\" + "AimPointLineCylinder.node";
        }
        if (!File.Exists(sCYLINDERPUTT)) {
            MessageBox.Show("No mesh:" + sCYLINDERPUTT);
        }

        NodeReference myNode = NodeReference.create(sCYLINDERPUTT);
        myNode.setWorldTransform(MathLib.translate(new vec3(lx, ly, lz)));
        if (bDisabled)
            myNode.setEnabled(0);
        myNode.setName(sName);
        editor.addNode(myNode.getNode());
        return myNode;
    }//addcylindernodeputt

    static NodeReference AddCylinderNode(Editor editor, float lx, float ly, float lz,
                                        string sNodeName, string sName, bool bDisabled, bool bShadow) {

        // Resolves resources\<sNodeName>, falling back to Cylinder.node, and adds a reference to
        // that file at a local point. A Mesh loaded from the resolved file is cached in
        // _myCylinderMesh and reloaded only when the path changes.
        string sCYLINDER = _sCourseRootPath + "\\resources\\" + sNodeName;

        if (!File.Exists(sCYLINDER)) sCYLINDER = _sCourseRootPath + "\\resources\\" + "Cylinder.node";
        if (!File.Exists(sCYLINDER)) {
            MessageBox.Show("No mesh:" + sCYLINDER);
        }

        if (_myCylinderMesh != null && _sLoadedNodeMeshFile != sCYLINDER) {
            _myCylinderMesh = null;
        }
        if (_myCylinderMesh == null) {
            _myCylinderMesh = Mesh.create();
            _myCylinderMesh.load(sCYLINDER);
            _myCylinderMesh.addSurface("Cylinder");
            _sLoadedNodeMeshFile = sCYLINDER;
        }
        NodeReference myNode = NodeReference.create(sCYLINDER);
        myNode.setWorldTransform(MathLib.translate(new vec3(lx, ly, lz)));
        if (bDisabled)
            myNode.setEnabled(0);
        myNode.setName(sName);
        editor.addNode(myNode.getNode());
        return myNode;
    }//addcylindernode

    static NodeReference AddSyvatroCylinderNode(Editor editor, float lx, float ly, float lz,
                                     string sNodeName, string sName, bool bDisabled, bool bShadow) {

        // Works like AddCylinderNode but with no existence check or fallback. InitSyvaTroPipes
        // calls it 600 times per arc, with every node at the origin and hidden.
        string sCYLINDER = _sCourseRootPath + "\\resources\\" + sNodeName;
        NodeReference myNode = NodeReference.create(sCYLINDER);
        myNode.setWorldTransform(MathLib.translate(new vec3(lx, ly, lz)));
        if (bDisabled)
            myNode.setEnabled(0);
        myNode.setName(sName);
        editor.addNode(myNode.getNode());
        return myNode;
    }//addcylindernode

    static void AddCylinderSegments(string sHoleNum) {
        // Lays ShotNode spheres every 10 from a hole's tee toward its pin. Heights follow
        // BuildShotZs above the tee's ground height, not the ground under each sphere. Example: a
        // tee and pin 250 apart give 25 spheres, ShotNode0 to ShotNode24, and a track that enables
        // them in order.
        double dp1x = 0, dp2x = 0, dp1y = 0, dp2y = 0;
        GetHoleXY(sHoleNum, "TEE", ref dp1x, ref dp1y);
        GetHoleXY(sHoleNum, "PIN", ref dp2x, ref dp2y);
        float fDistToTrack2 = (float)pelrito.pelritoUtils.GetDist(dp1x, dp1y, dp2x, dp2y);
        float dBrg = (float)pelrito.pelritoUtils.GetBearing(dp1x, dp1y, dp2x, dp2y);

        float fInterval = 10;
        List<float> myZs = BuildShotZs(fDistToTrack2, fInterval);

        Editor editor = Editor.get();
        // Without a terrain nothing is created, although the CSV has already been read.
        if (_myTer == null) return;

        float px = 0, py = 0;
        ToLocal(dp1x, dp1y, ref px, ref py);
        float deltaz2 = _myTer.getHeight(px, py);
        int iNodeCounter = 0;
        double dInterVectorLength = 0;

        foreach (float myz in myZs) {
            double dpx = 0;
            double dpy = 0;
            // Positions are computed from the tee in course units and only then converted with
            // ToLocal.
            pelrito.pelritoUtils.BrgDistCalc2D(dp1x, dp1y, dBrg, dInterVectorLength, ref dpx, ref dpy);
            ToLocal(dpx, dpy, ref px, ref py);
            AddSphere(editor, px, py, deltaz2 + myz, 1f,
                      "ShotNode" + iNodeCounter.ToString(), false, true);
            dInterVectorLength += fInterval;
            iNodeCounter++;

        }//myz
        // The track gets one enable key per sphere.
        WriteTrackAnimationXML(iNodeCounter);

    }//add path tests



    static void RemoveLiveBall(ArcAnimate myArc) {
        // Hides arc nodes at twice the display rate: at 50 per second, 50 nodes are hidden 0.5 s
        // after StartForeSightRemoval. When the cursor runs past the last node, removal ends, the
        // cursor resets and the all-done check runs. Convert.ToInt16 rounds to the nearest whole
        // number and throws once the count passes 32767.
        double dSecondElapsed = DateTime.Now.Subtract(myArc.dtStartAnnimateTime).TotalSeconds;
        int iNodeThatShouldBeDisplayed = Convert.ToInt16((dSecondElapsed * _dDriveArcsperSec) * 2);
        while (myArc.iForeSightBallInx < iNodeThatShouldBeDisplayed) {
            if (!(myArc.iForeSightBallInx < myArc.MyForeSightNodes.Count)) {
                myArc.bForeSightRemoval = false;
                CheckIfAllAnimateionsComplete();
                myArc.iForeSightBallInx = 0;
                return;
            }
            myArc.MyForeSightNodes[myArc.iForeSightBallInx].setEnabled(0);
            myArc.iForeSightBallInx++;
        }
    }

    static void UpdateLiveBall(ArcAnimate myArc) {
        // Shows nodes from the cursor up to elapsed seconds × _dDriveArcsperSec; 0.2 s at 50 per
        // second shows nodes 0 to 9. Display ends once that count exceeds the list length, and
        // then the cursor resets and the all-done check runs.
        double dSecondElapsed = DateTime.Now.Subtract(myArc.dtStartAnnimateTime).TotalSeconds;
        int iNodeThatShouldBeDisplayed = Convert.ToInt16(dSecondElapsed * _dDriveArcsperSec);
        while (myArc.iForeSightBallInx < iNodeThatShouldBeDisplayed) {
            if (!(myArc.iForeSightBallInx < myArc.MyForeSightNodes.Count)) {
                myArc.bForeSightDisplay = false;
                CheckIfAllAnimateionsComplete();
                myArc.iForeSightBallInx = 0;
                return;
            }
            if (myArc.iForeSightBallInx > -1) {
                myArc.MyForeSightNodes[myArc.iForeSightBallInx].setEnabled(1);
            }
            myArc.iForeSightBallInx++;
        }
    }

    static void StrechNode(NodeReference myNode, float fFactor, int iTimes) {
        // Multiplies on the right of the node's transform, so the node stretches by fFactor along
        // its own Z axis.
        mat4 myTransform = myNode.getWorldTransform();
        mat4 scaletrans = MathLib.scale(new vec3(1, 1, fFactor));//squash or stretch
        myTransform *= scaletrans;
        myNode.setWorldTransform(myTransform);
    }//strech

    static void AnnimateSyvatroPipe(ArcAnimate myArc) {

        // All syvatro arcs share one start time, so their pipes grow in step. Each node carries
        // its own timestamp in its data string, written by EnableSyvaTroPipe.
        double dSecondElapsed = DateTime.Now.Subtract(_dtSyvatroStartTime).TotalSeconds;

        // Counted once per call; only an advancing cursor resets it.
        _iMidSyvatroPause++;
        int indexLastEnabled = -1;
        // Nodes are walked in index order, and the walk stops at the first node whose stored time
        // lies in the future. All earlier nodes are enabled on every call.
        for (int i = 0; i < myArc.iCurrentLiveCount; i++) {
            double myTime = pelrito.pelritoUtils.ToDouble(myArc.MyForeSightNodes[i].getData());
            if (myTime > dSecondElapsed) {
                // The cursor only moves forward, and each move resets the pause counter.
                if (i > myArc.iForeSightBallInx) {
                    myArc.iForeSightBallInx = i;
                    _iMidSyvatroPause = 0;
                }
                break;
            } else {
                myArc.MyForeSightNodes[i].setEnabled(1);
                indexLastEnabled = i;
                // Node 0 is enabled above and disabled again here on every call, so it stays
                // hidden in pro tracer mode.
                if (_bProTracerMode) {
                    if (i == 0)
                        myArc.MyForeSightNodes[i].setEnabled(0);
                }
            }

        }

        // The carry is reported from node 0 to the latest shown node, once per change of that
        // node.
        if (indexLastEnabled > 0 && indexLastEnabled != _iLastCarryNodeUsed) {
            CalcCarry(myArc.MyForeSightNodes[0], myArc.MyForeSightNodes[indexLastEnabled]);
            _iLastCarryNodeUsed = indexLastEnabled;

        }

        // Once every live node is shown, the loop no longer breaks at a future time, so the
        // counter is not reset and display ends after more than 100 further calls. This is how a
        // fully drawn syvatro arc stops.
        if (_iMidSyvatroPause > 100) {

            Log.message("Turn off animation");
            myArc.bForeSightDisplay = false;
            CheckIfAllAnimateionsComplete();
            myArc.iForeSightBallInx = 0;
        }
    }



    static void GetNodeXYZ(Node n, ref float x, ref float y, ref float z) {
        // Reads the translation column of the world transform.
        mat4 t = n.getWorldTransform();
        x = t.m03;
        y = t.m13;
        z = t.m23;
    }

    static void GetNodeMatrix(Node n, ref float x, ref float y, ref float z) {
        // Reads the same column from the local transform, for nodes moved with SetNewNodeMatrix.
        mat4 t = n.getTransform();
        x = t.m03;
        y = t.m13;
        z = t.m23;
    }

    static void InstantRemovePutt() {
        // Hides every node of the last putt at once and returns PuttBall1, and PuttBall2 when
        // loaded, to the putt's first node. PreparePutt must have laid at least one node, since
        // node 0 is read.
        float lx = 0, ly = 0, lz = 0;
        for (int i = 0; i < _iTotalPutBallsUsed; i++) {
            _MyPuttNodes[i].setEnabled(0);
        }
        GetNodeXYZ(_MyPuttNodes[0], ref lx, ref ly, ref lz);
        SetNewNodeXYZ("PuttBall1", lx, ly, lz + _fPuttBallHeighOffset, 0);
        if (_bSecondaryPuttLoaded) {
            for (int i = 0; i < _iTotalSecondaryPutBallsUsed; i++) {
                _MyPuttNodes2[i].setEnabled(0);
            }
            GetNodeXYZ(_MyPuttNodes2[0], ref lx, ref ly, ref lz);
            SetNewNodeXYZ("PuttBall2", lx, ly, lz + _fPuttBallHeighOffset, 0);
        }
    }


    static bool IsOdd(int value) {
        // Negative odd values give a remainder of -1, which still counts as odd.
        return value % 2 != 0;
    }

    static void UpdatePuttLiveBallLocation(int iPuttBallNum, Node n) {
        // Moves PuttBall<n> onto the node's position, lifted by _fPuttBallHeighOffset.
        mat4 t = n.getWorldTransform();
        float lx = t.m03;
        float ly = t.m13;
        float lz = t.m23;
        SetNewNodeXYZ("PuttBall" + iPuttBallNum.ToString(), lx, ly, lz + _fPuttBallHeighOffset, 0);
    }
    static void UpdatePuttLiveBall() {
        // Turns elapsed seconds × _dPuttArcsperSec × _fPuttStepSpeedAdjust into a node count and
        // enables nodes up to it; 0.5 s at 50 per second and speed 1 gives 25. Only the primary
        // putt refreshes the menu's profile, once for each index, hidden ones included. Display
        // stops when both cursors have reached their totals, and a putt that is not loaded counts
        // as finished.
        double dSecondElapsed = DateTime.Now.Subtract(_dtPuttAnnimationStartTime).TotalSeconds;
        int iNodeThatShouldBeDisplayed = Convert.ToInt16(dSecondElapsed * _dPuttArcsperSec * _fPuttStepSpeedAdjust);
        bool bFinishedPrimaryPutt = false;
        bool bFinishedSecondaryPutt = false;
        while (_iPuttBallInx < iNodeThatShouldBeDisplayed && !bFinishedPrimaryPutt) {

            if (!(_iPuttBallInx < _iTotalPutBallsUsed)) {
                bFinishedPrimaryPutt = true;
            }
            if (!bFinishedPrimaryPutt) {
                // Nodes in the last _iIgnoreLastXnodes positions are counted but not shown.
                if (_iPuttBallInx > -1 && _iPuttBallInx < (_iTotalPutBallsUsed - _iIgnoreLastXnodes)) {
                    _MyPuttNodes[_iPuttBallInx].setEnabled(1);
                    if (_bMoveBallWithPutt) {
                        UpdatePuttLiveBallLocation(1, _MyPuttNodes[_iPuttBallInx]);
                    }
                }
                _myMenu.RefreshPuttProfile(_iPuttBallInx);
                _iPuttBallInx++;
            }
        }

        if (_bSecondaryPuttLoaded) {
            while (_iPuttBallSecondaryInx < iNodeThatShouldBeDisplayed && !bFinishedSecondaryPutt) {

                if (!(_iPuttBallSecondaryInx < _iTotalSecondaryPutBallsUsed)) {
                    bFinishedSecondaryPutt = true;
                }
                if (!bFinishedSecondaryPutt) {
                    if (_iPuttBallSecondaryInx > -1 && _iPuttBallSecondaryInx < (_iTotalSecondaryPutBallsUsed - _iIgnoreLastXnodes)) {
                        _MyPuttNodes2[_iPuttBallSecondaryInx].setEnabled(1);
                        if (_bMoveBallWithPutt) {
                            UpdatePuttLiveBallLocation(2, _MyPuttNodes2[_iPuttBallSecondaryInx]);
                        }
                    }
                    _iPuttBallSecondaryInx++;
                }
            }
        }
        else {
            bFinishedSecondaryPutt = true;
        }
        // Both cursors reset here, so the next "ON" starts from the first node.
        if (bFinishedPrimaryPutt & bFinishedSecondaryPutt) {
            _bPuttDisplay = false;
            Log.message("Balls Used: {0}\n", _iPuttBallInx.ToString());
            _iPuttBallInx = 0;
            _iPuttBallSecondaryInx = 0;
        }
    }


    /// <summary>
    /// Move the game ball, or the putt balls when putting, to a new location
    /// </summary>
    /// <param name="sNewBallDef"></param>
    static void PrepareBall(string sNewBallDef, bool bInGroundUnits, float fDeltaZ) {
        // fDeltaZ only chooses the mode, and a value below 0.1 means putting. It is then replaced
        // by -999.9, so SetNewNodeXYZ drops the ball onto the terrain and lifts it by the node's Z
        // scale divided by 1.4. Field 0 is the zero-based player and fields 2 and 3 the position,
        // in course units when bInGroundUnits is set.
        bool bIsPutting = false;
        if (fDeltaZ < .1) bIsPutting = true;
        string[] val = sNewBallDef.Split(',');
        int iPlayerNumber = pelrito.pelritoUtils.ToInt(val[0]) + 1;
        float lx = 0, ly = 0;
        if (bInGroundUnits) {
            double dx = pelrito.pelritoUtils.ToDouble(val[2]);
            double dy = pelrito.pelritoUtils.ToDouble(val[3]);
            ToLocal(dx, dy, ref lx, ref ly);
        } else {
            lx = pelrito.pelritoUtils.ToFloat(val[2]);
            ly = pelrito.pelritoUtils.ToFloat(val[3]);
        }
        fDeltaZ = -999.9f;
        if (bIsPutting) {
            SetNewNodeXYZ("PuttBall1", lx, ly, -999.99f, fDeltaZ);
            if (_bSecondaryPuttLoaded) {
                SetNewNodeXYZ("PuttBall2", lx, ly, -999.99f, fDeltaZ);
            }
        }
        else {
            SetNewNodeXYZ("GameBall" + iPlayerNumber.ToString(), lx, ly, -999.99f, fDeltaZ);
        }
    }

    static bool GetPNGsize(string sPNG, ref int iWid, ref int iHgt) {
        // Reads the image size with System.Drawing. On any failure it returns false and leaves
        // iWid and iHgt as they were.
        try {
            using (System.Drawing.Bitmap myimg = new System.Drawing.Bitmap(pelrito.pelritoUtils.NativePath(sPNG))) {
                iWid = myimg.Width;
                iHgt = myimg.Height;
            }
        } catch {
            return false;
        }
        return true;
    }

    static void PrepareBillboard(string sNewBallDef, bool bInGroundUnits, float deltaZ) {
        // bInGroundUnits also means putting: ground-unit positions move PuttBill1, and local
        // positions move GameBill<player>. The billboard sits on the terrain because Z is -999.99
        // and deltaZ is 0. The player's PNG becomes texture 0 of MyPlayerBill<player>. Its pixel
        // width and height go into the node's X and Y scale, which ScaleSingleBillBoard later
        // reads as the aspect ratio; a 512 by 128 image gives 4.
        bool bPutting = false;
        if (bInGroundUnits) {
            bPutting = true;
        }
        string[] val = sNewBallDef.Split(',');
        int iPlayerNumber = pelrito.pelritoUtils.ToInt(val[0]) + 1;
        string sPlayerPath = val[1];
        float lx = 0, ly = 0;
        if (bInGroundUnits) {
            double dx = pelrito.pelritoUtils.ToDouble(val[2]);
            double dy = pelrito.pelritoUtils.ToDouble(val[3]);
            ToLocal(dx, dy, ref lx, ref ly);
        } else {
            lx = pelrito.pelritoUtils.ToFloat(val[2]);
            ly = pelrito.pelritoUtils.ToFloat(val[3]);
        }
        string sPositionNode = "GameBill" + iPlayerNumber.ToString();
        if (bPutting) {
            sPositionNode = "PuttBill1";
        }
        SetNewNodeXYZ(sPositionNode, lx, ly, -999.99f, deltaZ);
        string sPNG = _sCourseRootPath + "\\RAWDATA\\LiveData\\Billboards\\" + sPlayerPath + ".PNG";
        if (File.Exists(sPNG)) {
            SetMaterialTexture("MyPlayerBill" + iPlayerNumber.ToString(), sPNG);
            int iWid = 0, iHgt = 0;

            if (GetPNGsize(sPNG, ref iWid, ref iHgt)) {
                SetNewNodeScale(sPositionNode, iWid, iHgt, 1);
            }
        }
    }//preparebillboard

    static void TweakBillboard(int iTweakWhat, string sTweakSetting) { //iTweakWhat=1 for size, 2 height
        // Field 1 is read as a number v. Mode 1 sets only the Z scale of GameBill<player> to 1 +
        // v/50, so 10 gives 1.2, which ScaleSingleBillBoard turns into a sideways offset. Mode 2
        // stores v with two decimals as the node's "VO" data, the vertical offset factor.
        string[] val = sTweakSetting.Split(',');
        int iPlayerNumber = pelrito.pelritoUtils.ToInt(val[0]) + 1;
        string sPlayerPath = val[1];
        float lx = pelrito.pelritoUtils.ToFloat(val[1]);
        if (iTweakWhat == 1)//zscale
            SetNewNodeScale("GameBill" + iPlayerNumber.ToString(), 0, 0, 1 + (lx / 50));
        if (iTweakWhat == 2)//z offset
            SetNewNodeData("GameBill" + iPlayerNumber.ToString(), "VO", lx.ToString("0.00", CultureInfo.InvariantCulture));
    }

    static void SetBallColor(string sSetTo) {
        // Takes "n,color", where color is an integer ARGB value written as text. Only dynamic
        // meshes whose first material is not a _base material change.
        string[] val = sSetTo.Split(',');
        int iAffectNum = pelrito.pelritoUtils.ToInt(val[0]);
        string sColor = val[1];
        SetNodeColor("GameBall" + iAffectNum.ToString(), sColor);
    }
    static void SetArcColor(string sSetTo) {
        // Takes "n,color" and sets the diffuse colour of material PlayerArcColor<n>. PrepareArc
        // uses PlayerArcColor<arc+1>, so arc 0 takes colour 1.
        string[] val = sSetTo.Split(',');
        int iAffectNum = pelrito.pelritoUtils.ToInt(val[0]);
        string sColor = val[1];
        string sMaterial = "PlayerArcColor" + iAffectNum.ToString();
        SetMaterialColor(sMaterial, sColor);
    }//SetArcColor


    static void SetSyvatroArcColor(string sSetTo) {
        // Does the same for SyvatroArcColor<n>, which syvatro arc n-1 uses.
        string[] val = sSetTo.Split(',');
        int iAffectNum = pelrito.pelritoUtils.ToInt(val[0]);
        string sColor = val[1];
        string sMaterial = "SyvatroArcColor" + iAffectNum.ToString();
        SetMaterialColor(sMaterial, sColor);
    }//SetSyvatroArcColor



    static void ReapplyArcThickness(ArcAnimate myArc) {

        // Arcs that were never prepared have no node list and are skipped.
        if (myArc.MyForeSightNodes == null)
            return;
        foreach (NodeReference node in myArc.MyForeSightNodes) {
            mat4 referenceTransform = node.getWorldTransform();
            node.setWorldTransform(referenceTransform);
        }
    }
    static void SetArcThickness(string sSetTo) {
        // Takes effect only for pipes built afterwards by PrepareArc or EnableSyvaTroPipe; "0.5"
        // gives 1.5. Convert.ToSingle follows the current culture and throws on text that is not a
        // number.
        _fltArcThick = Convert.ToSingle(sSetTo) + 1;
    }//setarcthick



    /// <summary>
    /// inititialize the scene just prior to launch
    /// </summary>
    static void ResetBallsAndBills() {
        // Fades out the player billboard materials first, which blocks for 30 frames. Then every
        // GameBall, GameBill, PuttBill and PuttBall node is parked hidden at (500, 500, -100), and
        // finally all player arc nodes are hidden. The "Flt" prefix does not match "SyvatroFlt",
        // so syvatro pipes are left alone.
        Editor editor = Editor.get();
        FadeInOutBillSelection("OFF");
        for (int i = 0; i < editor.getNumNodes(); i++) {
            Node n = editor.getNode(i);
            string s = n.getName();
            if (s.StartsWith("GameBall") | s.StartsWith("GameBill") | s.StartsWith("PuttBill") | s.StartsWith("PuttBall")) {
                SetNewNodeXYZ(s, 500, 500, -100, 0);
                SetNodeEnabled(s, false);
            }
        }
        EnableAll("Flt", 0);
    }

    static void HideShowSinglePLayer(string sDef) { //99,True
        // "n,True" shows GameBall<n> and GameBill<n>, and any other second field hides them.
        // Hiding also starts removal of arc n-1, since players are counted from 1 and arcs from 0.
        string[] val = sDef.Split(',');
        int iAffectNum = pelrito.pelritoUtils.ToInt(val[0]);
        string sRequest = val[1];
        bool bRequest = false;
        if (val[1] == "True")
            bRequest = true;
        SetNodeEnabled("GameBall" + iAffectNum.ToString(), bRequest);
        SetNodeEnabled("GameBill" + iAffectNum.ToString(), bRequest);
        if (!bRequest) {
            HideShowArcs("OFF," + (iAffectNum - 1).ToString());
        }
    }//ShowSinglePlayer

    static void HideShowSingleBall(string sDEF) {
        // Ball 0 means the putt balls. Only "ON" shows; any other text hides.
        string[] val = sDEF.Split(',');
        int iBallID = pelrito.pelritoUtils.ToInt(val[0]);
        bool bActive = false;
        if (val[1] == "ON") {
            bActive = true;
        }
        if (iBallID == 0) {
            SetNodeEnabled("PuttBall1", bActive);
            if (_bSecondaryPuttLoaded) {
                SetNodeEnabled("PuttBall2", bActive);
            }
        } else {
            SetNodeEnabled("GameBall" + iBallID.ToString(), bActive);
        }
    }//HideShowSingleBall


    static void TurnPuttOn() {
        // Shows the whole primary putt at once, without animation, and keeps the trailing ignored
        // nodes hidden. Nothing happens before the first PreparePutt.
        Editor editor = Editor.get();
        if (_MyPuttNodes == null) return;
        int i = 0;
        foreach (NodeReference n in _MyPuttNodes) {
            if ((i > -1 && i < _iTotalPutBallsUsed - _iIgnoreLastXnodes))
                n.setEnabled(1);
            i++;
        }
    }

    static void SetPuttDistanceMaterial(int iPuttHoleNum, int iDist) {
        // Puts Resources\FoxDistances\Distance-<n>ft.dds on the FoxDistance material of hole
        // _iPuttHoleNum.
        string sPNG = _sCourseRootPath + "\\Resources\\FoxDistances\\" + "Distance-" + iDist.ToString() + "ft.dds";
        SetMaterialTexture("FoxDistance" + _iPuttHoleNum.ToString(), sPNG);

    }

    static double CalcPuttLength(List<NodeReference> myPuttNodes, int iNodeCnt) {
        // Returns the straight horizontal distance from the first node to node iNodeCnt-1,
        // ignoring the path's curves and slope. After PreparePutt the first node is a pipe, but
        // its translation still sits on the first point, so the value spans the whole putt.
        float x1 = 0, y1 = 0, z1 = 0;
        GetNodeXYZ(myPuttNodes[0], ref x1, ref y1, ref z1);
        float x2 = 0, y2 = 0, z2 = 0;
        GetNodeXYZ(myPuttNodes[iNodeCnt - 1], ref x2, ref y2, ref z2);
        double dLen = pelrito.pelritoUtils.GetDist(x1, y1, x2, y2);
        return dLen;
    }

    static void PreparePutt(string sPutDefinition, bool bHide, ref List<NodeReference> myPuttNodes, bool bPrimaryPutt) {
        // Lays one node per point of "x,y,z|x,y,z|…" in course units. The given z is not used;
        // each node sits on the terrain plus PUTTWHITELINEHGT. Node n starts at point n, and once
        // point n+1 is known, node n becomes a pipe from point n to point n+1. Existing nodes are
        // first moved to 0,0,0, and hidden when bHide is set. A primary putt also sets the ball,
        // the distance marker and the putt camera.
        Editor editor = Editor.get();
        if (myPuttNodes == null) {
            myPuttNodes = new List<NodeReference>();
        }
        else {
            foreach (NodeReference n in myPuttNodes) {
                if (bHide) {
                    n.setEnabled(0);
                }
                SetNewNodeXYZ(n.getName(), 0, 0, 0, 0);
            }
        }
        string[] points = sPutDefinition.Split('|');
        int iNodeCnt = 0;
        // Without a terrain the method stops here, after the old nodes were reset.
        if (_myTer == null) return;
        int inx = editor.findNode("PuttPaths");
        Node nParent = null;
        if (inx > 0) {
            nParent = editor.getNode(inx);
        }
        float fLineHgt = pelrito.pelritoUtils.ToFloat(pelrito.pelritoUtils.GetSetting("PUTTWHITELINEHGT",
                                              _sCourseRootPath + "\\data\\CourseSettings.TXT"));
        float fRadius = .0462f;
        double dPitch = 0;
        double dHeading = 0;
        foreach (string sPoint in points) {
            string[] f = sPoint.Split(',');
            // Entries with one field or none, such as the text after a trailing "|", are skipped.
            if (f.Length > 1) {
                double dx = pelrito.pelritoUtils.ToDouble(f[0]);
                double dy = pelrito.pelritoUtils.ToDouble(f[1]);
                double dz = pelrito.pelritoUtils.ToDouble(f[2]);
                float lx = 0, ly = 0;
                ToLocal(dx, dy, ref lx, ref ly);
                float lz = _myTer.getHeight(lx, ly) + fLineHgt;
                // A putt longer than any before adds nodes named Putt<n> or PuttSec<n>, created
                // hidden. A reused node only gets its new position here and keeps its old turn and
                // stretch until the next point rewrites it.
                if (!(iNodeCnt < myPuttNodes.Count)) {
                    string sSecondary = "";
                    if (!bPrimaryPutt) {
                        sSecondary = "Sec";
                    }
                    myPuttNodes.Add(AddCylinderPuttNode(editor, lx, ly, lz, fRadius, .2f, "Putt" + sSecondary + iNodeCnt.ToString(), true, true));
                    if (nParent != null) {
                        myPuttNodes[iNodeCnt].setParent(nParent);
                    }
                }
                else {
                    mat4 t = myPuttNodes[iNodeCnt].getWorldTransform();
                    t.m03 = lx;
                    t.m13 = ly;
                    t.m23 = lz;
                    myPuttNodes[iNodeCnt].setWorldTransform(t);
                }
                // The first point also places the ball for this putt.
                if (iNodeCnt == 0) {
                    if (bPrimaryPutt) {
                        SetNewNodeXYZ("PuttBall1", lx, ly, lz + _fPuttBallHeighOffset, 0);
                    }
                    if (!bPrimaryPutt) {
                        SetNewNodeXYZ("PuttBall2", lx, ly, lz + _fPuttBallHeighOffset, 0);
                    }
                }
                if (iNodeCnt > 0) {
                    mat4 tPrev = myPuttNodes[iNodeCnt - 1].getWorldTransform();
                    float px = tPrev.m03;
                    float py = tPrev.m13;
                    float pz = tPrev.m23;
                    double dFlatDist = pelrito.pelritoUtils.GetDist(px, py, lx, ly);
                    double d3dDist = pelrito.pelritoUtils.GetDist3d(px, py, pz, lx, ly, lz);
                    dHeading = pelrito.pelritoUtils.asDegs(pelrito.pelritoUtils.GetBearing(px, py, lx, ly));
                    // Two points with the same X and Y make dFlatDist zero. The division then
                    // gives an infinity, which is a pitch of ±90, or NaN when the heights also
                    // match.
                    dPitch = pelrito.pelritoUtils.asDegs(Math.Atan((lz - pz) / dFlatDist));
                    mat4 pipeTrans = MathLib.translate(new vec3(px, py, pz));
                    // The Z turn, then the Y turn by 90 minus the pitch, aim the cylinder from the
                    // previous point toward this one.
                    mat4 rotZTrans = MathLib.rotateZ((float)(90 - dHeading));
                    pipeTrans *= rotZTrans;
                    mat4 rotYTrans = MathLib.rotateY((float)(90 - dPitch));
                    pipeTrans *= rotYTrans;
                    // The 3D length divided by 0.95 sets the Z scale, so a 0.19 gap gives 0.2; X
                    // and Y take the putt width factor.
                    float fStretch = Convert.ToSingle(d3dDist) / .95f;
                    mat4 sclTrans = MathLib.scale(new vec3(_fPuttPipeWidthfactor, _fPuttPipeWidthfactor, fStretch));
                    pipeTrans *= sclTrans;
                    myPuttNodes[iNodeCnt - 1].setWorldTransform(pipeTrans);
                }
                iNodeCnt++;
            }
        }
        if (bPrimaryPutt) {
            _iTotalPutBallsUsed = iNodeCnt;
        }
        if (!bPrimaryPutt) {
            _iTotalSecondaryPutBallsUsed = iNodeCnt;
        }
        if (bPrimaryPutt) {
            List<string> fadeMats = new List<string>();
            fadeMats.Add("HoleRingMat");
            fadeMats.Add("FoxDistance" + _iPuttHoleNum.ToString());
            FadeMaterial(1, fadeMats);
            double dPuttLen = CalcPuttLength(myPuttNodes, iNodeCnt);
            // Converts metres to feet and rounds, so 3 becomes 9.84 ft and selects
            // Distance-10ft.dds.
            double dPuttFeet = dPuttLen * 3.28084;
            SetPuttDistanceMaterial(_iPuttHoleNum, Convert.ToInt32(dPuttFeet));
            float sx = 0, sy = 0, sz = 0;
            GetNodeXYZ(myPuttNodes[0], ref sx, ref sy, ref sz);
            float ex = 0, ey = 0, ez = 0;
            GetNodeXYZ(myPuttNodes[iNodeCnt - 1], ref ex, ref ey, ref ez);
            SetNewNodeXYZ("FoxDistance" + _iPuttHoleNum.ToString(), sx, sy, sz + _fPuttBallHeighOffset, 0);
            // The marker plane returns to its parent's origin; AdjustMarkerPLane later shifts its
            // local X.
            SetNewNodeMatrix("FoxDistancePlane" + _iPuttHoleNum.ToString(), 0, 0, 0);
            // The putt camera goes above the midpoint of the first and last nodes.
            JumpToStaticCamera(_iPuttHoleNum, (sx + ex) / 2, (sy + ey) / 2, (sz + ez) / 2);
        }
        mat4 tStart = myPuttNodes[0].getWorldTransform();
        mat4 tEnd = myPuttNodes[iNodeCnt - 1].getWorldTransform();
        // The menu receives the start and end points. At least one point must have been laid,
        // since node iNodeCnt-1 is read.
        _myMenu.BuildPuttTrack(tStart.m03, tStart.m13, tStart.m23, tEnd.m03, tEnd.m13, tEnd.m23);
        _iIgnoreLastXnodes = 1;
        for (int i = iNodeCnt - 2; i > 0; i--) {
            mat4 t = myPuttNodes[i].getWorldTransform();
            double dDist = pelrito.pelritoUtils.GetDist(t.m03, t.m13, tEnd.m03, tEnd.m13);
            if (dDist > .1) {
                break;
            }
            _iIgnoreLastXnodes++;
        }
        _iIgnoreLastXnodes = 1;
    }//PreparePutt

    static void PrepareAimLine(string sAimDefinition) {
        // Fades out and hides the old aim line first, and an empty definition leaves it that way.
        // "x,y|x,y" in course units gives points every 0.1 along the line. Each node sits on the
        // terrain plus PUTTWHITELINEHGT, and all nodes are turned by the line's overall bearing.
        // The start point is listed twice, once directly and once at distance 0.
        Editor editor = Editor.get();
        if (_MyAimLineNodes == null) {
            _MyAimLineNodes = new List<NodeReference>();
        }
        List<string> aimMats = new List<string>();
        aimMats.Add("SolidAimPointLine");
        FadeMaterial(0, aimMats);
        foreach (NodeReference n in _MyAimLineNodes) {
            n.setEnabled(0);
        }
        if (sAimDefinition == "") return;

        string[] ends = sAimDefinition.Split('|');
        string[] startPt = ends[0].Split(',');
        string[] endPt = ends[1].Split(',');
        double dx1 = pelrito.pelritoUtils.ToDouble(startPt[0]);
        double dy1 = pelrito.pelritoUtils.ToDouble(startPt[1]);
        double dx2 = pelrito.pelritoUtils.ToDouble(endPt[0]);
        double dy2 = pelrito.pelritoUtils.ToDouble(endPt[1]);
        List<pelrito.pelritoUtils.dPT3d> linePoints = new List<pelrito.pelritoUtils.dPT3d>();
        linePoints.Add(new pelrito.pelritoUtils.dPT3d(dx1, dy1, 0));
        double dBrg = pelrito.pelritoUtils.GetBearing(dx1, dy1, dx2, dy2);
        double dLen = pelrito.pelritoUtils.GetDist(dx1, dy1, dx2, dy2);
        double dAlong = 0;
        while (dAlong < dLen) {
            double dpx = 0;
            double dpy = 0;
            pelrito.pelritoUtils.BrgDistCalc2D(dx1, dy1, dBrg, dAlong, ref dpx, ref dpy);
            linePoints.Add(new pelrito.pelritoUtils.dPT3d(dpx, dpy, 0));
            dAlong += .1;
        }
        int iNodeCnt = 0;
        if (_myTer == null) return;
        int inx = editor.findNode("AimLinePath");
        Node nParent = null;
        if (inx > 0) {
            nParent = editor.getNode(inx);
        }
        float fLineHgt = pelrito.pelritoUtils.ToFloat(pelrito.pelritoUtils.GetSetting("PUTTWHITELINEHGT",
                                              _sCourseRootPath + "\\data\\CourseSettings.TXT"));
        float fLastX = 0, fLastY = 0, fLastZ = 0;
        double dPitch = 0;
        double dHeading = 0;
        foreach (pelrito.pelritoUtils.dPT3d pt in linePoints) {
            float lx = 0, ly = 0;
            ToLocal(pt.X, pt.Y, ref lx, ref ly);
            float lz = _myTer.getHeight(lx, ly) + fLineHgt;
            if (!(iNodeCnt < _MyAimLineNodes.Count)) {
                _MyAimLineNodes.Add(AddCylinderPuttNode(editor, lx, ly, lz, .005f, .2f, "AimPointNodePutt" + iNodeCnt.ToString(), true, true));
                if (nParent != null) {
                    _MyAimLineNodes[iNodeCnt].setParent(nParent);
                }
            }
            else {
                mat4 t = _MyAimLineNodes[iNodeCnt].getWorldTransform();
                t.m03 = lx;
                t.m13 = ly;
                t.m23 = lz;
                _MyAimLineNodes[iNodeCnt].setWorldTransform(t);
            }
            double dFlatDist = 0;
            dHeading = pelrito.pelritoUtils.asDegs(dBrg);
            if (iNodeCnt > 0) {
                dFlatDist = pelrito.pelritoUtils.GetDist(fLastX, fLastY, lx, ly);
                // Pitch changes only when both the flat step and the height step exceed 0.01;
                // otherwise the previous pitch carries on.
                if (dFlatDist > .01 && Math.Abs(lz - fLastZ) > .01) {
                    dPitch = pelrito.pelritoUtils.asDegs(Math.Atan((lz - fLastZ) / dFlatDist));
                }
            }
            mat4 pipeTrans = MathLib.translate(new vec3(lx, ly, lz));
            mat4 rotZTrans = MathLib.rotateZ((float)(90 - dHeading));
            pipeTrans *= rotZTrans;
            mat4 rotYTrans = MathLib.rotateY((float)(90 - dPitch));
            pipeTrans *= rotYTrans;
            _MyAimLineNodes[iNodeCnt].setWorldTransform(pipeTrans);
            mat4 tCheck = _MyAimLineNodes[iNodeCnt].getWorldTransform();
            if (tCheck.m22 == 1) {
                tCheck.m23 = -999;
                _MyAimLineNodes[iNodeCnt].setWorldTransform(tCheck);
            }
            // The reference point only moves at the first point or after a flat step above 0.1.
            if (dFlatDist > .1 || iNodeCnt == 0) {
                fLastX = lx;
                fLastY = ly;
                fLastZ = lz;
            }
            iNodeCnt++;
        }
        // Only the nodes this line uses are enabled; leftovers from a longer line stay hidden.
        _iTotalAimLineBallsUsed = iNodeCnt;
        for (int i = 0; i < _iTotalAimLineBallsUsed; i++) {
            _MyAimLineNodes[i].setEnabled(1);
        }
        FadeMaterial(1, aimMats);
    }//PrepareAimLine

    static bool DoesMaterialExists(string sMaterial) {
        // Any exception while querying diffuse_color, including one caused by a material that was
        // not found, counts as the material being absent.
        Materials mats = Materials.get();
        Material m1 = mats.findMaterial(sMaterial);
        try {
            int iParam = m1.findParameter("diffuse_color");
        } catch {
            return false;
        }
        return true;
    }

    static void PrepareArc(string sArcDefinition) {
        // Takes "n=x,y,z|x,y,z|…" in local units, used as given. Arc n keeps a pool of hidden
        // nodes named Flt<n>-<i>, built from resources\Cylinder<n+1>.node. Each node from index 1
        // sits at its point, turned along the segment arriving from the last accepted point and
        // stretched to that segment's length. The nodes stay hidden until HideShowArcs starts the
        // reveal.
        Editor editor = Editor.get();
        string[] parts = sArcDefinition.Split('=');
        int iArc = pelrito.pelritoUtils.ToInt(parts[0]);
        // The arc list grows until index n exists; any gap is filled with empty arcs.
        while (!(_myArcs.Count > iArc)) {
            _myArcs.Add(new ArcAnimate());
        }
        float fArcRadius = .4f;
        string sRadius = pelrito.pelritoUtils.GetSetting("ARCRADIUS", _sCourseRootPath + "\\data\\CourseSettings.TXT");
        if (sRadius != "") {
            fArcRadius = pelrito.pelritoUtils.ToFloat(sRadius);
        }
        ArcAnimate myArc = _myArcs[iArc];
        // Nodes are created the first time an arc index is prepared. Later definitions move the
        // existing nodes and add nodes for the points beyond them.
        if (myArc.MyForeSightNodes == null) {
            myArc.MyForeSightNodes = new List<NodeReference>();
        }
        string[] points = parts[1].Split('|');
        int iNode = 0;
        float fLastX = 0, fLastY = 0, fLastZ = 0;
        int inx = editor.findNode("ArcPaths");
        Node nParent = null;
        if (inx > 0) {
            nParent = editor.getNode(inx);
        }
        string sMaterial = "PlayerArcColor" + (iArc + 1).ToString();
        if (!DoesMaterialExists(sMaterial)) {
            sMaterial = "SolidWhite";
        }
        double dPitch = 0;
        double dHeading = 0;
        float fStartX = 0, fStartY = 0, fMidX = 0, fMidY = 0;
        string[] startPt = points[0].Split(',');
        if (startPt.Length > 2) {
            fStartX = pelrito.pelritoUtils.ToFloat(startPt[0]);
            fStartY = pelrito.pelritoUtils.ToFloat(startPt[1]);
        }
        string[] midPt = points[points.Length / 2].Split(',');
        if (midPt.Length > 2) {
            fMidX = pelrito.pelritoUtils.ToFloat(midPt[0]);
            fMidY = pelrito.pelritoUtils.ToFloat(midPt[1]);
        }
        double dArcHeading = pelrito.pelritoUtils.asDegs(pelrito.pelritoUtils.GetBearing(fStartX, fStartY, fMidX, fMidY));
        foreach (string sPoint in points) {
            string[] f = sPoint.Split(',');
            // A point with fewer than three fields is skipped but still uses up a node index.
            if (f.Length > 2) {
                float lx = pelrito.pelritoUtils.ToFloat(f[0]);
                float ly = pelrito.pelritoUtils.ToFloat(f[1]);
                float lz = pelrito.pelritoUtils.ToFloat(f[2]);
                if (iNode >= myArc.MyForeSightNodes.Count) {
                    myArc.MyForeSightNodes.Add(AddCylinderNode(editor, lx, ly, lz, "Cylinder" + (iArc + 1).ToString() + ".node", "Flt" + iArc.ToString() + "-" + iNode.ToString(), true, true));
                    if (nParent != null) {
                        myArc.MyForeSightNodes[iNode].setParent(nParent);
                    }
                }
                else {
                    mat4 t = myArc.MyForeSightNodes[iNode].getWorldTransform();
                    t.m03 = lx;
                    t.m13 = ly;
                    t.m23 = lz;
                    myArc.MyForeSightNodes[iNode].setWorldTransform(t);
                }
                bool bMoveLast = true;
                if (iNode > 0) {
                    double dFlatDist = pelrito.pelritoUtils.GetDist(fLastX, fLastY, lx, ly);
                    double d3dDist = pelrito.pelritoUtils.GetDist3d(fLastX, fLastY, fLastZ, lx, ly, lz);
                    // A flat step of 0.1 or less keeps the previous heading and pitch and does not
                    // advance the last point, so near-vertical runs are measured from the last
                    // point that was far enough away.
                    if (Math.Abs(dFlatDist) > .1) {
                        dHeading = pelrito.pelritoUtils.asDegs(pelrito.pelritoUtils.GetBearing(fLastX, fLastY, lx, ly));
                        dPitch = pelrito.pelritoUtils.asDegs(Math.Atan((lz - fLastZ) / dFlatDist));
                    }
                    else {
                        bMoveLast = false;
                    }
                    // Unlike the putt and syvatro pipes, each player-arc node sits at its own
                    // point and is oriented by the segment arriving from the last point.
                    mat4 pipeTrans = MathLib.translate(new vec3(lx, ly, lz));
                    mat4 rotZTrans = MathLib.rotateZ((float)(90 - dHeading));
                    pipeTrans *= rotZTrans;
                    mat4 rotYTrans = MathLib.rotateY((float)(90 - dPitch));
                    pipeTrans *= rotYTrans;
                    // The length divided by 2.9 gives the Z scale, so a 1.45 gap gives 0.5.
                    float fStretch = Convert.ToSingle(d3dDist) / 2.9f;
                    mat4 sclTrans = MathLib.scale(new vec3(_fPlayerPipeWidthfactor * _fltArcThick, _fPlayerPipeWidthfactor * _fltArcThick, fStretch));
                    pipeTrans *= sclTrans;
                    myArc.MyForeSightNodes[iNode].setWorldTransform(pipeTrans);
                    // Node 0 gets node 1's turn and scale but sits on the first point, so the pipe
                    // starts at the very beginning of the arc.
                    if (iNode == 1) {
                        mat4 firstTrans = MathLib.translate(new vec3(fLastX, fLastY, fLastZ));
                        firstTrans *= rotZTrans;
                        firstTrans *= rotYTrans;
                        firstTrans *= sclTrans;
                        myArc.MyForeSightNodes[0].setWorldTransform(firstTrans);
                    }
                }
                if (bMoveLast) {
                    fLastX = lx;
                    fLastY = ly;
                    fLastZ = lz;
                }
            }
            iNode++;
        }
        ReapplyArcThickness(myArc);
    }//PrepareArc

    static void ImmedieteSyvatroRemoval() {
        // Hides every node of the syvatro arcs up to _iMaxSyvaTroArcs, stopping at the first arc
        // that does not exist, and resets the shared start time.
        for (int iArc = 0; iArc < _iMaxSyvaTroArcs; iArc++) {
            if (!(iArc < _mySyvatroArcs.Count)) {
                return;
            }
            ArcAnimate myArc = _mySyvatroArcs[iArc];
            _dtSyvatroStartTime = DateTime.Now;
            for (int i = 0; i < myArc.MyForeSightNodes.Count; i++) {
                myArc.MyForeSightNodes[i].setEnabled(0);
            }
        }
    }

    static void InitSyvaTroPipes() {
        Editor editor = Editor.get();
        // Builds a fixed pool of 600 hidden pipe nodes per syvatro arc. The pool is reused for
        // every shot, so no nodes are created while a shot plays.
        for (int iArc = 0; iArc < _iMaxSyvaTroArcs; iArc++) {
            // Any syvatro arc below _iMaxSyvaTroArcs that EnableSyvaTroPipe has not already added
            // is created here.
            while (!(_mySyvatroArcs.Count > iArc)) {
                _mySyvatroArcs.Add(new ArcAnimate());
            }
            // The width factor is read again, and the earlier value is kept when the setting is
            // blank.
            string sWidth = pelrito.pelritoUtils.GetSetting("SYVATROPIPEWIDTHFACTOR", _sCourseRootPath + "\\data\\CourseSettings.TXT");
            if (sWidth != "") {
                _fSyvatroPipeWidthfactor = pelrito.pelritoUtils.ToFloat(sWidth);
            }
            ArcAnimate myArc = _mySyvatroArcs[iArc];
            // The first arc that already has a pool ends the whole method, so calling it again
            // builds nothing.
            if (myArc.MyForeSightNodes != null) {
                return;
            }
            myArc.MyForeSightNodes = new List<NodeReference>();
            myArc.bForeSightDisplay = false;
            int inx = editor.findNode("SyvatroArcPaths");
            Node nParent = null;
            if (inx > 0) {
                nParent = editor.getNode(inx);
            }
            string sMaterial = "SyvatroArcColor" + (iArc + 1).ToString();
            if (!DoesMaterialExists(sMaterial)) {
                sMaterial = "SolidWhite";
            }
            // 600 is the upper bound on points per syvatro arc. EnableSyvaTroPipe indexes this
            // list directly.
            for (int iNode = 0; iNode < 600; iNode++) {
                float lx = 0, ly = 0, lz = 0;
                // Nodes are named SyvatroFlt<arc>-<i> and use SyvatroCylinder<arc+1>.node; every
                // node starts hidden at the origin.
                myArc.MyForeSightNodes.Add(AddSyvatroCylinderNode(editor, lx, ly, lz, "SyvatroCylinder" + (iArc + 1).ToString() + ".node", "SyvatroFlt" + iArc.ToString() + "-" + iNode.ToString(), true, true));
                if (nParent != null) {
                    myArc.MyForeSightNodes[iNode].setParent(nParent);
                }
            }
        }
    }

    static void CalcCarry(NodeReference nTee, NodeReference nLatest) {
        // Sends the menu the horizontal distance and the height difference from the first node to
        // the latest one. Example: from (0, 0, 10) to (120, 50, 25), the carry is 130 and the
        // height is 15.
        mat4 tTee = nTee.getWorldTransform();
        mat4 tLatest = nLatest.getWorldTransform();
        double d3dDist = pelrito.pelritoUtils.GetDist3d(tTee.m03, tTee.m13, tTee.m23, tLatest.m03, tLatest.m13, tLatest.m23);
        double dCarry = pelrito.pelritoUtils.GetDist(tTee.m03, tTee.m13, tLatest.m03, tLatest.m13);
        double dHeight = (double)tLatest.m23 - tTee.m23;
        _myMenu.SendCarryDistBack(dCarry, dHeight);
    }

    static void EnableSyvaTroPipe(string sFullSyvatroArcDef) {
        // Takes "n=i,t,x,y,z|…" and writes each point into pool node i of syvatro arc n: the local
        // position, the time in seconds from the shared start, and a pipe from the previous node's
        // point to this one. Points can come in several messages. A message for an arc that is not
        // displaying starts a new shot.
        Editor editor = Editor.get();
        string[] parts = sFullSyvatroArcDef.Split('=');
        int iArc = pelrito.pelritoUtils.ToInt(parts[0]);
        // Only the first 60 characters are logged.
        Log.message("\nSetupArc" + sFullSyvatroArcDef.Substring(0, Math.Min(60, sFullSyvatroArcDef.Length)));
        while (!(_mySyvatroArcs.Count > iArc)) {
            _mySyvatroArcs.Add(new ArcAnimate());
        }
        // The highest arc index seen widens the range that HideShowSyvatroArcs starts and stops.
        if (iArc + 1 > _iMaxSyvaTroArcsInUse) {
            _iMaxSyvaTroArcsInUse = iArc + 1;
        }
        ArcAnimate myArc = _mySyvatroArcs[iArc];
        // An arc without a pool ignores its points.
        if (myArc.MyForeSightNodes == null) return;
        // A new arc resets its counters only when it is not already displaying, and the earlier
        // shot's pipes go. Further messages for the same arc append to the running animation.
        if (!myArc.bForeSightDisplay) {
            ImmedieteSyvatroRemoval();
            myArc.iForeSightBallInx = 0;
            myArc.bForeSightDisplay = true;
            myArc.iCurrentLiveCount = 0;
            _dtSyvatroStartTime = DateTime.Now;
            _iMidSyvatroPause = 0;
            _bAnyArcAnimation = true;
            myArc.bGrowing = true;
        }
        string[] points = parts[1].Split('|');
        foreach (string sPoint in points) {
            // Blank entries, such as the one after a trailing "|", are skipped.
            if (sPoint.Trim() == "") {
                continue;
            }
            string[] f = sPoint.Split(',');
            int iNode = pelrito.pelritoUtils.ToInt(f[0]);
            double dTime = pelrito.pelritoUtils.ToDouble(f[1]);
            float lx = pelrito.pelritoUtils.ToFloat(f[2]);
            float ly = pelrito.pelritoUtils.ToFloat(f[3]);
            float lz = pelrito.pelritoUtils.ToFloat(f[4]);
            bool bBelowGround = false;
            float fGroundZ = -999;
            double dPitch = 0;
            double dHeading = 0;
            // iNode comes from the message and indexes the pool made by InitSyvaTroPipes, so it
            // must be below 600.
            mat4 t = myArc.MyForeSightNodes[iNode].getWorldTransform();
            t.m03 = lx;
            t.m13 = ly;
            t.m23 = lz;
            myArc.MyForeSightNodes[iNode].setWorldTransform(t);
            // The point time is stored as the node's data with three decimals.
            // AnnimateSyvatroPipe parses it back to decide when to enable the node.
            myArc.MyForeSightNodes[iNode].setData(dTime.ToString("0.000", CultureInfo.InvariantCulture));
            string sName = myArc.MyForeSightNodes[iNode].getName();
            // While the arc is growing, the live count follows the latest node index, so
            // AnnimateSyvatroPipe will scan up to it.
            if (myArc.bGrowing) {
                myArc.iCurrentLiveCount = iNode;
            }
            if (iNode > 0) {
                // The previous node is read from the pool, so points should arrive in index order;
                // a node written out of order uses whatever position node i-1 still has.
                mat4 tPrev = myArc.MyForeSightNodes[iNode - 1].getWorldTransform();
                float px = tPrev.m03;
                float py = tPrev.m13;
                float pz = tPrev.m23;
                double dFlatDist = pelrito.pelritoUtils.GetDist(px, py, lx, ly);
                double d3dDist = pelrito.pelritoUtils.GetDist3d(px, py, pz, lx, ly, lz);
                dHeading = pelrito.pelritoUtils.asDegs(pelrito.pelritoUtils.GetBearing(px, py, lx, ly));
                dPitch = pelrito.pelritoUtils.asDegs(Math.Atan((lz - pz) / dFlatDist));
                mat4 pipeTrans = MathLib.translate(new vec3(px, py, pz));
                mat4 rotZTrans = MathLib.rotateZ((float)(90 - dHeading));
                pipeTrans *= rotZTrans;
                mat4 rotYTrans = MathLib.rotateY((float)(90 - dPitch));
                pipeTrans *= rotYTrans;
                // The stretch divides by 2.9, the length the syvatro cylinder is scaled against.
                // A 5.8 m gap gives a Z scale of 2.
                float fStretch = Convert.ToSingle(d3dDist) / 2.9f;
                mat4 sclTrans = MathLib.scale(new vec3(_fSyvatroPipeWidthfactor * _fltArcThick, _fSyvatroPipeWidthfactor * _fltArcThick, fStretch));
                pipeTrans *= sclTrans;
                myArc.MyForeSightNodes[iNode - 1].setWorldTransform(pipeTrans);
                // Points up to index 50 are never tested. At the first later point below the
                // terrain, growing stops. The live count was already set to that index, so the
                // pipe ending at that point is still shown, and later points are not.
                if (_myTer != null && iNode > 50) {
                    fGroundZ = _myTer.getHeight(lx, ly);
                    if (lz < fGroundZ) {
                        bBelowGround = true;
                        myArc.bGrowing = false;
                    }
                }
            }
        }
    }//EnableSyvaTroPipe

    static void StartForeSightTracking(ArcAnimate myArc) {
        // Restarts display from node 0 at the current time and cancels any removal. Syvatro
        // display measures from _dtSyvatroStartTime, which this does not reset, so on a replay the
        // nodes whose time has passed appear at once.
        if (myArc.MyForeSightNodes == null) return;
        myArc.iForeSightBallInx = 0;
        myArc.bForeSightRemoval = false;
        myArc.bForeSightDisplay = true;
        myArc.dtStartAnnimateTime = DateTime.Now;
    }

    static void HideShowPutt(string sON) {
        // The start time is reset first, even when no putt was prepared. "ON" fades the ring, and
        // the marker when _bFadePuttMarker is set, out over 30 blocking frames, then starts the
        // reveal; because time is measured from before the fade, about 30 frames' worth of nodes
        // appear on the first update. "OFF" stops the reveal, hides the putt, returns the balls
        // and fades the ring and marker back in.
        _dtPuttAnnimationStartTime = DateTime.Now;
        if (_MyPuttNodes == null) return;
        List<string> fadeMats = new List<string>();
        fadeMats.Add("HoleRingMat");
        if (_bFadePuttMarker) fadeMats.Add("FoxDistance" + _iPuttHoleNum.ToString());
        if (sON == "ON") {
            FadeMaterial(0, fadeMats);
            _iPuttBallInx = 0;
            _iPuttBallSecondaryInx = 0;
            _iPuttLoopCount = 0;
            _bPuttRemoval = false;
            _bPuttDisplay = true;
        }
        if (sON == "OFF") {
            _bPuttDisplay = false;
            _iPuttBallSecondaryInx = 0;
            _iPuttLoopCount = 0;
            _iPuttBallInx = 0;
            InstantRemovePutt();
            FadeMaterial(1, fadeMats);
        }
    }

    static void StartForeSightRemoval(ArcAnimate myArc) {
        // Removal restarts from node 0 at the current time, and display stops.
        myArc.bForeSightDisplay = false;
        myArc.bForeSightRemoval = true;
        myArc.iForeSightBallInx = 0;
        myArc.dtStartAnnimateTime = DateTime.Now;
    }

    static void HideShowArcs(string sON) {
        // Takes "ON,n" or "OFF,n" for player arc n; an index with no arc is ignored.
        string[] val = sON.Split(',');
        int iArc = pelrito.pelritoUtils.ToInt(val[1]);
        if (!(iArc < _myArcs.Count)) return;
        if (val[0] == "ON") {
            _bAnyArcAnimation = true;
            StartForeSightTracking(_myArcs[iArc]);
        }
        if (val[0] == "OFF") {
            _bAnyArcAnimation = true;
            StartForeSightRemoval(_myArcs[iArc]);
        }
    }

    static void HideShowSyvatroTargetNode(string sON, string sNodeName) {
        // "ON,x,y,z" in local units shows the node and moves it there; anything not starting with
        // "ON" hides it.
        if (sON.StartsWith("ON")) {
            SetNodeEnabled(sNodeName, true);
            string[] val = sON.Split(',');
            float lx = pelrito.pelritoUtils.ToFloat(val[1]);
            float ly = pelrito.pelritoUtils.ToFloat(val[2]);
            float lz = pelrito.pelritoUtils.ToFloat(val[3]);
            SetNewNodeXYZ(sNodeName, lx, ly, lz, 0);
        }
        else {
            SetNodeEnabled(sNodeName, false);
        }
    }

    static void HideShowSyvatroArcs(string sON) {
        // Takes "ON,n" or "OFF,n". The index must parse, but every arc below _iMaxSyvaTroArcsInUse
        // is started or stopped together.
        string[] val = sON.Split(',');
        int iArc = pelrito.pelritoUtils.ToInt(val[1]);
        if (val[0] == "ON") {
            _bAnyArcAnimation = true;
            for (int i = 0; i < _iMaxSyvaTroArcsInUse; i++) {
                StartForeSightTracking(_mySyvatroArcs[i]);
            }
        }
        if (val[0] == "OFF") {
            _bAnyArcAnimation = true;
            for (int i = 0; i < _iMaxSyvaTroArcsInUse; i++) {
                StartForeSightRemoval(_mySyvatroArcs[i]);
            }
        }
    }

    static void StartAnnimationSingleArc(string sDEF) {
    }

    static void EnableAll(string sPrefix, int iEnabled) {
        // Sets the enabled state of every editor node whose name starts with the prefix, such as
        // "Flt" for player arc pipes.
        Editor editor = Editor.get();
        for (int i = 0; i < editor.getNumNodes(); i++) {
            Node n = editor.getNode(i);
            if (n.getName().StartsWith(sPrefix)) {
                n.setEnabled(iEnabled);
            }
        }
    }

    static void FadeInOutBillSelection(string sDEF) {
        // "OFF" alone fades out MyPlayerBill0 to MyPlayerBill20 and stops billboard scaling.
        // Otherwise the text is "a|b|…,ON" or "…,OFF": "1|3,ON" fades in MyPlayerBill1 and
        // MyPlayerBill3, shows GameBill1 and GameBill3 and turns scaling on. Text with neither
        // suffix fades the listed materials out.
        bool bOn = false;
        List<string> billMats = new List<string>();
        if (sDEF == "OFF") {
            for (int i = 0; i <= 20; i++) {
                billMats.Add("MyPlayerBill" + i.ToString());
            }
        }
        else {
            if (sDEF.Contains("OFF")) {
                sDEF = sDEF.Replace(",OFF", "");
                bOn = false;
            }
            if (sDEF.Contains("ON")) {
                sDEF = sDEF.Replace(",ON", "");
                bOn = true;
            }
            string[] players = sDEF.Split('|');
            for (int i = 0; i < players.Length; i++) {
                billMats.Add("MyPlayerBill" + players[i]);
                if (bOn) {
                    SetNodeEnabled("GameBill" + players[i], true);
                }
            }
        }
        if (bOn) {
            FadeMaterial(1, billMats);
            _bScaleBillboards = true;
        }
        if (!bOn) {
            FadeMaterial(0, billMats);
            _bScaleBillboards = false;
        }
    }

    static List<string> GetFadeableMaterials(string sFilter) {
        // Matches, ignoring case, every material in every loaded library whose name starts with
        // "FADE_" and contains sFilter. An empty filter returns every FADE_ material.
        List<string> found = new List<string>();
        Materials mats = Materials.get();
        for (int iLib = 0; iLib < mats.getNumLibraries(); iLib++) {
            for (int iMat = 0; iMat < mats.getNumMaterials(iLib); iMat++) {
                Material m1 = mats.getMaterial(iLib, iMat);
                string sName = m1.getName();
                if (sName.ToUpper().StartsWith("FADE_")) {
                    if (sName.ToUpper().Contains(sFilter.ToUpper())) {
                        found.Add(sName);
                    }
                }
            }
        }
        return found;
    }

    static void FadeMaterialGroup(bool bOn, string sDEF) {
        // "group,subgroup" names a child of a child of the "Broadcast" node. Turning on enables
        // the subgroup's children before the fade in, and turning off fades out before disabling
        // them, so each fade happens while the nodes are visible. Materials are matched on the
        // subgroup name only.
        string[] val = sDEF.Split(',');
        string sGroup = val[0];
        string sSubGroup = val[1];
        Editor editor = Editor.get();
        int inx = editor.findNode("Broadcast");
        if (inx < 0) return;
        Node nBroadcast = editor.getNode(inx);
        inx = nBroadcast.findChild(sGroup);
        if (inx < 0) return;
        Node nGroup = nBroadcast.getChild(inx);
        inx = nGroup.findChild(sSubGroup);
        if (inx < 0) return;
        Node nSubGroup = nGroup.getChild(inx);
        List<string> fadeMats = GetFadeableMaterials(sSubGroup);
        if (bOn) {
            for (int i = 0; i < nSubGroup.getNumChilds(); i++) {
                Node n = nSubGroup.getChild(i);
                n.setEnabled(1);
            }
            FadeMaterial(1, fadeMats);
        }
        else {
            FadeMaterial(0, fadeMats);
            for (int i = 0; i < nSubGroup.getNumChilds(); i++) {
                Node n = nSubGroup.getChild(i);
                n.setEnabled(0);
            }
        }
    }

    static void ResetAllFadeableMaterial() {
        // Fades every FADE_ material to zero, then disables every child of each subgroup under the
        // Broadcast groups.
        List<string> fadeMats = GetFadeableMaterials("");
        FadeMaterial(0, fadeMats);
        Editor editor = Editor.get();
        int inx = editor.findNode("Broadcast");
        if (inx < 0) return;
        Node nBroadcast = editor.getNode(inx);
        for (int i = 0; i < nBroadcast.getNumChilds(); i++) {
            Node nGroup = nBroadcast.getChild(i);
            for (int j = 0; j < nGroup.getNumChilds(); j++) {
                Node nSubGroup = nGroup.getChild(j);
                for (int k = 0; k < nSubGroup.getNumChilds(); k++) {
                    Node n = nSubGroup.getChild(k);
                    n.setEnabled(0);
                }
            }
        }
    }

    static void RemoveAllPuttingMaterials() {
        // Hides both putt balls, the aim point and the aim line, and fades out the aim materials
        // and MyPlayerBill0 to MyPlayerBill20.
        List<string> puttMats = new List<string>();
        puttMats.Add("SolidAimPoint");
        puttMats.Add("SolidAimPointLine");
        for (int i = 0; i <= 20; i++) {
            puttMats.Add("MyPlayerBill" + i.ToString());
        }
        SetNodeEnabled("PuttBall1", false);
        SetNodeEnabled("PuttBall2", false);
        FadeMaterial(0, puttMats);
        SetNodeEnabled("AimPoint", false);
        if (_MyAimLineNodes != null) {
            foreach (NodeReference n in _MyAimLineNodes) {
                n.setEnabled(0);
            }
        }
    }

    static void SetNodeEnabled(string sNode, bool bEnabled) {
        Editor editor = Editor.get();
        // A missing name is ignored.
        int inx = editor.findNode(sNode);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        n.setEnabled(bEnabled ? 1 : 0);
    }

    static void SetNewNodeXYZ(string sNode, float fX, float fY, float fZ, float fdZ) {
        // Keeps rotation and scale and replaces only the translation. A Z below -999 drops the
        // node onto the terrain at X,Y plus fdZ. An fdZ below -999 takes the lift from the Z scale
        // entry m22 divided by 1.4, so an m22 of 2.8 lifts the node 2. Without a terrain, drop
        // requests leave the node unchanged.
        Editor editor = Editor.get();
        int inx = editor.findNode(sNode);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        mat4 t = n.getWorldTransform();
        if (fZ < -999) {
            if (_myTer == null) return;
            if (fdZ < -999) {
                fdZ = t.m22 / 1.4f;
            }
            fZ = _myTer.getHeight(fX, fY) + fdZ;
        }
        t.m03 = fX;
        t.m13 = fY;
        t.m23 = fZ;
        n.setWorldTransform(t);
    }

    static void SetNewNodeMatrix(string sNode, float fX, float fY, float fZ) {
        // Sets the translation of the local transform, which is relative to the parent.
        Editor editor = Editor.get();
        int inx = editor.findNode(sNode);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        mat4 t = n.getTransform();
        t.m03 = fX;
        t.m13 = fY;
        t.m23 = fZ;
        n.setTransform(t);
    }

    static void SetNewNodeScale(string sNode, float fXScale, float fYScale, float fZScale) {
        // Writes the diagonal entries directly, so any rotation that shares those entries is
        // overwritten. A zero X or Y scale leaves that axis alone; Z is always written.
        Editor editor = Editor.get();
        int inx = editor.findNode(sNode);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        mat4 t = n.getWorldTransform();
        if (fXScale != 0) {
            t.m00 = fXScale;
        }
        if (fYScale != 0) {
            t.m11 = fYScale;
        }
        t.m22 = fZScale;
        n.setWorldTransform(t);
    }

    static void SetNodeColor(string sNode, string sColor) {
        // Only dynamic meshes change, and only when their first material name lacks "_base", so
        // base materials are never recoloured.
        Editor editor = Editor.get();
        if (sColor == "") return;
        int inx = editor.findNode(sNode);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        string sType = n.getTypeName();
        if (sType == "ObjectMeshDynamic") {
            ObjectMeshDynamic mesh = ObjectMeshDynamic.create(n);
            string sMaterial = mesh.getMaterialName(0);
            if (!sMaterial.Contains("_base")) {
                SetMaterialColor(sMaterial, sColor);
            }
        }
    }

    static string ExtractData(string sExistingData, string sField) {
        // Node data is a run of "FIELD:value:" pairs: "VO:0.75:" gives "0.75" for field VO. A
        // missing field or a missing closing colon gives "". Matching is by plain substring, so
        // "XVO:1:" would also answer VO.
        sField += ":";
        int iStart = sExistingData.IndexOf(sField);
        if (iStart >= 0) {
            iStart += sField.Length;
            int iEnd = sExistingData.IndexOf(":", iStart);
            if (iEnd >= 0) {
                string sValue = sExistingData.Substring(iStart, iEnd - iStart);
                return sValue;
            }
        }
        return "";
    }

    static string SetData(string sExistingData, string sField, string sValue) {
        // Cuts out any existing "FIELD:value:" entry and appends the new one at the end. Example:
        // "VO:0.5:A:1:" with VO set to "0.80" becomes "A:1:VO:0.80:".
        sField += ":";
        int iStart = sExistingData.IndexOf(sField);
        if (iStart >= 0) {
            int iEnd = sExistingData.IndexOf(":", iStart + sField.Length);
            if (iEnd >= 0) {
                sExistingData = sExistingData.Substring(0, iStart) + sExistingData.Substring(iEnd + 1);
            }
        }
        sExistingData = sExistingData + sField + sValue + ":";
        return sExistingData;
    }

    static void SetNewNodeData(string sNode, string sField, string sValue) {
        // Reads the node's data string, edits it and writes it back.
        Editor editor = Editor.get();
        int inx = editor.findNode(sNode);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        string sData = n.getData();
        sData = SetData(sData, sField, sValue);
        n.setData(sData);
    }

    static void SetNewNodeXYZ(string sXYZ) {
        // Takes "name,x,y,z" in local units with an exact Z; fewer than four fields are ignored.
        string[] val = sXYZ.Split(',');
        if (val.Length > 3) {
            float lx = pelrito.pelritoUtils.ToFloat(val[1]);
            float ly = pelrito.pelritoUtils.ToFloat(val[2]);
            float lz = pelrito.pelritoUtils.ToFloat(val[3]);
            SetNewNodeXYZ(val[0], lx, ly, lz, 0);
        }
    }

    static void SetZToDTM(string sNodeID) {
        // Snaps the node's Z to the terrain under its current X,Y, with no offset.
        Editor editor = Editor.get();
        int inx = editor.findNode(sNodeID);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        mat4 t = n.getWorldTransform();
        float lx = t.m03;
        float ly = t.m13;
        if (_myTer == null) return;
        float lz = _myTer.getHeight(lx, ly);
        t.m23 = lz;
        n.setWorldTransform(t);
    }

    static void FadeMaterial(double dTargetAlpha, List<string> sMaterialsNames) {
        // Ramps the alpha of each named material's diffuse_color in 0.03 steps, up from 0 to 0.87
        // or down from 1 to 0.13, then sets the exact target. RGB is written as white, replacing
        // any colour from SetMaterialColor. Names whose lookup fails are dropped, and only a
        // parameter index above 0 is written.
        Materials mats = Materials.get();
        List<Material> fadeMats = new List<Material>();
        foreach (string sName in sMaterialsNames) {
            Material m1 = mats.findMaterial(sName);
            try {
                if (m1 != null && m1.getName().Length > 0) {
                    fadeMats.Add(m1);
                }
            } catch {
            }
        }
        double dAlpha = 0;
        double dStep = 0;
        if (dTargetAlpha > .5) {
            dStep = .03;
            dAlpha = 0;
        }
        if (dTargetAlpha < .5) {
            dStep = -.03;
            dAlpha = 1;
        }
        Engine engine = Engine.get();
        // This loop renders its own 30 frames and blocks the caller, so it also keeps billboards
        // scaled and arcs and putts animating, as the main loop would.
        for (int iFrame = 0; iFrame < 30; iFrame++) {
            ScaleBillBoards();
            foreach (Material m1 in fadeMats) {
                try {
                    int iParam = m1.findParameter("diffuse_color");
                    if (iParam > 0) {
                        m1.setParameter(iParam, new vec4(1, 1, 1, (float)dAlpha));
                    }
                } catch {
                }
            }
            engine.update();
            engine.render();
            engine.swap();
            if (_bAnyArcAnimation) MultipleArcAnimation();
            if (_bPuttDisplay) UpdatePuttLiveBall();
            dAlpha += dStep;
        }
        foreach (Material m1 in fadeMats) {
            try {
                int iParam = m1.findParameter("diffuse_color");
                if (iParam > 0) {
                    m1.setParameter(iParam, new vec4(1, 1, 1, (float)dTargetAlpha));
                }
            } catch {
            }
        }
    }

    static void SetMaterialColor(string sMaterial, string sColor) {
        // The colour is an integer as text passed to Color.FromArgb. Its alpha byte is ignored,
        // and alpha is set to 1. Example: "16711680" is 0xFF0000 and gives (1, 0, 0, 1). Failures
        // such as a missing material are swallowed.
        Materials mats = Materials.get();
        Material m1 = mats.findMaterial(sMaterial);
        if (sColor == "") return;
        try {
            int iParam = m1.findParameter("diffuse_color");
            System.Drawing.Color myColor = System.Drawing.Color.FromArgb(pelrito.pelritoUtils.ToInt(sColor));
            float r = Convert.ToSingle(myColor.R) / 255;
            float g = Convert.ToSingle(myColor.G) / 255;
            float b = Convert.ToSingle(myColor.B) / 255;
            vec4 vColor = new vec4(r, g, b, 1);
            if (iParam > 0) {
                m1.setParameter(iParam, vColor);
            }
        } catch {
        }
    }

    static void SetMaterialTexture(string sMaterial, string sPNG) {
        // Failures such as a missing material are swallowed.
        Materials mats = Materials.get();
        Material m1 = mats.findMaterial(sMaterial);
        try {
            m1.setImageTextureName(0, sPNG);
        } catch {
        }
    }

    static void LoadBroadcastGroups() {
        // Sends each group and subgroup name pair under the Broadcast node to the menu.
        Editor editor = Editor.get();
        int inx = editor.findNode("Broadcast");
        if (inx < 0) return;
        Node nBroadcast = editor.getNode(inx);
        for (int i = 0; i < nBroadcast.getNumChilds(); i++) {
            Node nGroup = nBroadcast.getChild(i);
            string sGroup = nGroup.getName();
            for (int j = 0; j < nGroup.getNumChilds(); j++) {
                Node nSubGroup = nGroup.getChild(j);
                string sSubGroup = nSubGroup.getName();
                _myMenu.AddGroupToGroupControl(sGroup, sSubGroup, "");
            }
        }
    }

    static void UpdateDecrypedZ(string sXYZ) {
        // Takes "x,y" in local units; the menu receives the point with its terrain height.
        string[] val = sXYZ.Split(',');
        float lx = pelrito.pelritoUtils.ToFloat(val[0]);
        float ly = pelrito.pelritoUtils.ToFloat(val[1]);
        if (_myTer == null) return;
        float lz = _myTer.getHeight(lx, ly);
        _myMenu.SetDecreyptedZ(lx, ly, lz);
    }

    static void AdjustMarkerPLane(string sDEF) {
        // "hole,shift" moves FoxDistancePlane<hole> along its local X. A shift of 0 is ignored, a
        // shift below -999 places the plane at -1.8 and one above 999 at 1.8. Example: X 0.5 with
        // shift 0.2 gives 0.7.
        string[] val = sDEF.Split(',');
        string sHole = val[0];
        float fShift = pelrito.pelritoUtils.ToFloat(val[1]);
        if (fShift == 0) return;
        Editor editor = Editor.get();
        int inx = editor.findNode("FoxDistancePlane" + sHole);
        if (inx < 0) return;
        Node nPlane = editor.getNode(inx);
        float lx = 0, ly = 0, lz = 0;
        GetNodeMatrix(nPlane, ref lx, ref ly, ref lz);
        lx += fShift;
        if (fShift < -999) {
            lx = -1.8f;
        }
        if (fShift > 999) {
            lx = 1.8f;
        }
        SetNewNodeMatrix("FoxDistancePlane" + sHole, lx, ly, lz);
    }

    static void SetPuttSpeed(string sValue) {
        // A value of 2 doubles the putt reveal speed, and 0 stops it.
        _fPuttStepSpeedAdjust = pelrito.pelritoUtils.ToFloat(sValue);
    }

    static void ChangePuttCamHeight(string SDef) {
        // "hole,dz" raises PuttCam<hole> by dz and then PuttCamDynamic by the same amount. The
        // dynamic camera moves only when the static one exists.
        string[] val = SDef.Split(',');
        string sHole = val[0];
        float fDeltaZ = pelrito.pelritoUtils.ToFloat(val[1]);
        Editor editor = Editor.get();
        int inx = editor.findNode("PuttCam" + sHole);
        if (inx < 0) return;
        Node nCam = editor.getNode(inx);
        float lx = 0, ly = 0, lz = 0;
        GetNodeXYZ(nCam, ref lx, ref ly, ref lz);
        SetNewNodeXYZ("PuttCam" + sHole, lx, ly, lz + fDeltaZ, 0);
        inx = editor.findNode("PuttCamDynamic");
        if (inx < 0) return;
        Node nDynamicCam = editor.getNode(inx);
        GetNodeXYZ(nDynamicCam, ref lx, ref ly, ref lz);
        SetNewNodeXYZ("PuttCamDynamic", lx, ly, lz + fDeltaZ, 0);
    }

    static void myMainMenuEvent(object sender, EventArgs e) {
        // Each function number is tested on its own, so one event runs one handler, and numbers
        // without a branch do nothing. Parameter strings are passed through unchanged; each
        // handler sets its own format.
        myMainMenuEventEventArgs args = (myMainMenuEventEventArgs)e;
        if (args.iFunction == 1) LoadTerrain();
        if (args.iFunction == 2) add_cameras();
        if (args.iFunction == 3) add_trees();
        if (args.iFunction == 4) _iClickMode = 1;
        if (args.iFunction == 5) LoadAerial();
        if (args.iFunction == 6) ShowEditorUI(true);
        if (args.iFunction == 7) ShowEditorUI(false);
        if (args.iFunction == 8) LoadSRTMAerialAsMaterial();
        if (args.iFunction == 9) LoadSRTMMeshes();
        if (args.iFunction == 10) JumpToCamera("Cam" + args.sParams);
        if (args.iFunction == 11) AnimateFlyThrough(args.sParams);
        if (args.iFunction == 12) _iClickMode = 2;
        if (args.iFunction == 13) AnimateShot(args.sParams);
        if (args.iFunction == 16) StartAnimiationPlayback(args.sParams);
        if (args.iFunction == 17) TweakBillboard(1, args.sParams);
        if (args.iFunction == 18) UpdateDecrypedZ(args.sParams);
        if (args.iFunction == 19) _iClickMode = 3;
        if (args.iFunction == 20) HideShowArcs(args.sParams);
        if (args.iFunction == 21) HideShowSingleBall(args.sParams);
        if (args.iFunction == 22) FadeInOutBillSelection(args.sParams);
        if (args.iFunction == 24) PrepareArc(args.sParams);
        // Places the drive ball and billboard from local coordinates.
        if (args.iFunction == 25) {
            PrepareBall(args.sParams, false, _fDriveBallHeighOffset);
            PrepareBillboard(args.sParams, false, 0);
        }
        if (args.iFunction == 26) ResetBallsAndBills();
        if (args.iFunction == 27) HideShowSinglePLayer(args.sParams);
        if (args.iFunction == 28) _dLabelfactor = pelrito.pelritoUtils.ToDouble(args.sParams);
        if (args.iFunction == 29) StartAnnimationSingleArc(args.sParams);
        if (args.iFunction == 30) _iClickMode = 4;
        if (args.iFunction == 31) SetNewNodeXYZ(args.sParams);
        if (args.iFunction == 32) SetZToDTM(args.sParams);
        if (args.iFunction == 40) ExternalAddSphere(args.sParams, "KeyFrame" + DateTime.Now.ToString("mmss"));
        if (args.iFunction == 41) MoveFocalTarget(args.sParams, "FocalTarget");
        if (args.iFunction == 42) RemoveRecordBalls();
        // Places the putt ball and billboard from course coordinates.
        if (args.iFunction == 43) {
            PrepareBall(args.sParams, true, _fPuttBallHeighOffset);
            PrepareBillboard(args.sParams, true, 0);
        }
        if (args.iFunction == 44) HideShowFocalTarget(args.sParams, "FocalTarget");
        if (args.iFunction == 49) _iPuttHoleNum = Convert.ToInt32(args.sParams);
        if (args.iFunction == 50) {
            PreparePutt(args.sParams, true, ref _MyPuttNodes, true);
            _bSecondaryPuttLoaded = false;
        }
        if (args.iFunction == 51) HideShowPutt(args.sParams);
        if (args.iFunction == 52) SetPuttSpeed(args.sParams);
        if (args.iFunction == 53) TurnPuttOn();
        if (args.iFunction == 54) RemoveAllPuttingMaterials();
        if (args.iFunction == 55) MoveSingleFlag(args.sParams);
        if (args.iFunction == 60) LoadBroadcastGroups();
        if (args.iFunction == 61) FadeMaterialGroup(true, args.sParams);
        if (args.iFunction == 62) FadeMaterialGroup(false, args.sParams);
        if (args.iFunction == 63) ResetAllFadeableMaterial();
        if (args.iFunction == 70) _dLabelZfactor = pelrito.pelritoUtils.ToDouble(args.sParams);
        if (args.iFunction == 71) TweakBillboard(2, args.sParams);
        if (args.iFunction == 72) SetBallColor(args.sParams);
        if (args.iFunction == 73) SetArcColor(args.sParams);
        if (args.iFunction == 74) SetArcThickness(args.sParams);
        // Rewrites LocalHolesAndTees.csv before moving the flags to their pins.
        if (args.iFunction == 80) {
            WriteLOCALTeesAndPins();
            add_pins();
            MessageBox.Show("Tees & Pins Done");
        }
        if (args.iFunction == 81) ShowAimPoint(args.sParams);
        if (args.iFunction == 82) PrepareAimLine(args.sParams);
        if (args.iFunction == 90) EnableSyvaTroPipe(args.sParams);
        if (args.iFunction == 91) HideShowSyvatroArcs(args.sParams);
        if (args.iFunction == 92) _iClickMode = 13;
        if (args.iFunction == 93) SetArcThickness(args.sParams);
        if (args.iFunction == 94) InitSyvaTroPipes();
        if (args.iFunction == 95) ImmedieteSyvatroRemoval();
        if (args.iFunction == 96) {
            if (args.sParams == "ON") {
                _bProcessMouseMoves = true;
            } else {
                _bProcessMouseMoves = false;
            }
        }
        if (args.iFunction == 97) HideShowSyvatroTargetNode(args.sParams, "SyvaTroTarget");
        if (args.iFunction == 98) HideShowSyvatroTargetNode(args.sParams, "SyvaTroStart");
        if (args.iFunction == 99) SetSyvatroArcColor(args.sParams);
        if (args.iFunction == 100) {
            PreparePutt(args.sParams, false, ref _MyPuttNodes, true);
            _bSecondaryPuttLoaded = false;
        }
        if (args.iFunction == 101) SetProTracerMode(args.sParams);
        if (args.iFunction == 102) ShowSyvatroStats();
        if (args.iFunction == 110) {
            PreparePutt(args.sParams, true, ref _MyPuttNodes2, false);
            _bSecondaryPuttLoaded = true;
        }
        if (args.iFunction == 111) {
            PreparePutt(args.sParams, false, ref _MyPuttNodes2, false);
            _bSecondaryPuttLoaded = true;
        }
        if (args.iFunction == 112) {
            if (args.sParams == "ON") {
                _bMoveBallWithPutt = true;
            } else {
                _bMoveBallWithPutt = false;
            }
        }
        if (args.iFunction == 113) MoveRotatingRing(args.sParams);
        if (args.iFunction == 114) ChangePuttCamHeight(args.sParams);
        if (args.iFunction == 115) {
            if (args.sParams == "ON") {
                _bFadePuttMarker = true;
            } else {
                _bFadePuttMarker = false;
            }
        }
        if (args.iFunction == 116) AdjustMarkerPLane(args.sParams);
    }//myMainMenuEvent

    static void ShowSyvatroStats() {
    }

    static void SetProTracerMode(string sMode) {
        // Only the exact text "PRO" turns pro tracer mode on.
        if (sMode == "PRO") {
            _bProTracerMode = true;
        } else {
            _bProTracerMode = false;
        }
    }

    static void ShowAimPoint(string sXY) {
        // An empty string fades out and hides the aim point. Otherwise "x,y" in course units sets
        // it on the terrain, lifted by half its billboard height, and fades it in. Main calls it
        // with "" at start-up.
        Editor editor = Editor.get();
        int inx = editor.findNode("AimPoint");
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        ObjectBillboard aimBill = ObjectBillboard.create(n);
        float fHalfHeight = aimBill.getHeight() / 2;
        List<string> aimMats = new List<string>();
        aimMats.Add("SolidAimPoint");
        if (sXY == "") {
            FadeMaterial(0, aimMats);
            SetNodeEnabled("AimPoint", false);
        }
        else {
            string[] val = sXY.Split(',');
            double dx = pelrito.pelritoUtils.ToDouble(val[0]);
            double dy = pelrito.pelritoUtils.ToDouble(val[1]);
            float lx = 0, ly = 0;
            ToLocal(dx, dy, ref lx, ref ly);
            SetNewNodeXYZ("AimPoint", lx, ly, -999.999f, fHalfHeight);
            SetNodeEnabled("AimPoint", true);
            FadeMaterial(1, aimMats);
        }
    }

    static void WriteLOCALTeesAndPins() {
        // Writes LocalHolesAndTees.csv from HolesAndTees.csv: hole, tee X,Y,Z and pin X,Y,Z, in
        // local units with terrain heights and three decimals. Lines starting with "Hole" and rows
        // with fewer than five fields are dropped. Example: with origin (1000, 2000),
        // "7,1000,2000,1150,2300" becomes "7,0.000,0.000,<tee ground>,150.000,300.000,<pin
        // ground>".
        Editor editor = Editor.get();
        if (_myTer == null) return;
        string sSource = _sCourseRootPath + "\\RAWDATA\\LiveData\\HolesAndTees.csv";
        if (!File.Exists(sSource)) return;
        string sTarget = _sCourseRootPath + "\\RAWDATA\\LiveData\\LocalHolesAndTees.csv";
        StreamReader reader = new StreamReader(sSource);
        StreamWriter writer = new StreamWriter(sTarget);
        string line;
        while ((line = reader.ReadLine()) != null) {
            if (!line.StartsWith("Hole")) {
                string[] f = line.Split(',');
                if (f.Length > 4) {
                    double dTeeX = pelrito.pelritoUtils.ToDouble(f[1]);
                    double dTeeY = pelrito.pelritoUtils.ToDouble(f[2]);
                    float tx = 0, ty = 0;
                    ToLocal(dTeeX, dTeeY, ref tx, ref ty);
                    float tz = _myTer.getHeight(tx, ty);
                    double dPinX = pelrito.pelritoUtils.ToDouble(f[3]);
                    double dPinY = pelrito.pelritoUtils.ToDouble(f[4]);
                    float px = 0, py = 0;
                    ToLocal(dPinX, dPinY, ref px, ref py);
                    float pz = _myTer.getHeight(px, py);
                    line = f[0] + "," + tx.ToString("0.000", CultureInfo.InvariantCulture) + "," + ty.ToString("0.000", CultureInfo.InvariantCulture) + "," + tz.ToString("0.000", CultureInfo.InvariantCulture) + "," +
                           px.ToString("0.000", CultureInfo.InvariantCulture) + "," + py.ToString("0.000", CultureInfo.InvariantCulture) + "," + pz.ToString("0.000", CultureInfo.InvariantCulture);
                    writer.WriteLine(line);
                }
            }
        }
        reader.Close();
        writer.Close();
    }

    static void ScaleSingleBillBoard(string sNode) {
        // Sizes a label by its horizontal distance from the camera: size = distance / 2000 × m11 ×
        // _dLabelfactor. At 400 away with m11 128 and factor 0.05, the label is 1.28 high, and an
        // m00 of 512 makes it 5.12 wide. The vertical offset is size × 2 × VO × _dLabelZfactor,
        // with VO 0.5 unless set. The sideways offset is 6 × size × (m22 − 1) × 20, so an m22 of
        // 1.2 gives 24 × size.
        Editor editor = Editor.get();
        int inx = editor.findNode(sNode);
        if (inx < 0) return;
        Node n = editor.getNode(inx);
        float fVertOffset = .5f;
        string sVO = ExtractData(n.getData(), "VO");
        if (sVO != "") {
            fVertOffset = pelrito.pelritoUtils.ToFloat(sVO);
        }
        ObjectBillboard bill = ObjectBillboard.create(n);
        mat4 t = bill.getWorldTransform();
        float fDist = (float)pelrito.pelritoUtils.GetDist(_dptCurrentCameraLoc.X, _dptCurrentCameraLoc.Y, t.m03, t.m13);
        float fSize = fDist / 2000 * t.m11;
        float fAspect = t.m00 / t.m11;
        fSize *= (float)_dLabelfactor;
        float fSideOffset = fSize * ((t.m22 - 1) * 20);
        bill.setSize(fSize * fAspect, fSize);
        bill.setOffset(new vec3(fSideOffset * 6, fSize * 2 * fVertOffset * (float)_dLabelZfactor, 0));
    }

    static void ScaleBillBoards() {
        // Covers GameBill0 to GameBill20; missing ones are skipped.
        for (int i = 0; i <= 20; i++) {
            ScaleSingleBillBoard("GameBill" + i.ToString());
        }
    }

    /// <summary>
    /// Player arcs grow by time rate. Syvatro arcs grow by each node's stored time. Both types use
    /// the same removal path.
    /// </summary>
    static void MultipleArcAnimation() {
        // Runs once per frame while _bAnyArcAnimation is set.
        foreach (ArcAnimate myArc in _myArcs) {
            if (myArc.bForeSightDisplay) UpdateLiveBall(myArc);
            if (myArc.bForeSightRemoval) RemoveLiveBall(myArc);
        }
        foreach (ArcAnimate myArc in _mySyvatroArcs) {
            if (myArc.bForeSightDisplay) AnnimateSyvatroPipe(myArc);
            if (myArc.bForeSightRemoval) RemoveLiveBall(myArc);
        }
    }

    /// <summary>
    /// Player and Syvatro arcs both keep the animation running while any of them still shows or
    /// removes its pipes.
    /// </summary>
    static void CheckIfAllAnimateionsComplete() {
        bool bAllDone = true;
        foreach (ArcAnimate myArc in _myArcs) {
            if (myArc.bForeSightDisplay) bAllDone = false;
            if (myArc.bForeSightRemoval) bAllDone = false;
        }
        foreach (ArcAnimate myArc in _mySyvatroArcs) {
            if (myArc.bForeSightDisplay || myArc.bForeSightRemoval) bAllDone = false;
        }
        if (bAllDone) {
            _bAnyArcAnimation = false;
        }
    }

    static void LoadRandomSpheres() {
        // Testing helper that adds 1000 radius-1 spheres named BALL0 to BALL999 within a 1000 by
        // 1000 square, up to 10 high; each wrapper is released once its sphere is added.
        System.Random rand = new System.Random();
        Editor editor = Editor.get();
        for (int i = 0; i < 1000; i++) {
            ObjectMeshStatic node = AddSphere(editor, (float)(rand.NextDouble() * 1000), (float)(rand.NextDouble() * 1000), (float)(rand.NextDouble() * 10), 1, "BALL" + i.ToString(), false, true);
            node.release();
        }
    }

    static void RemoveDynamicEntities() {
        // Clears pipe nodes saved with the world: player and syvatro arc pipes, putt and secondary
        // putt pipes, and aim line nodes. The node lists start empty, so these nodes would not be
        // reused. Requiring a digit after "Putt" or "PuttSec" keeps PuttBall, PuttCam and
        // PuttPaths.
        Editor editor = Editor.get();
        int i = 0;
        while (i < editor.getNumNodes()) {
            Node n = editor.getNode(i);
            string s = n.getName();
            if (s.StartsWith("Flt")) {
                editor.removeNode(n);
                i--;
            }
            if (s.StartsWith("SyvatroFlt")) {
                editor.removeNode(n);
                i--;
            }
            if (s.StartsWith("Putt") && Char.IsDigit(s, 4)) {
                editor.removeNode(n);
                i--;
            }
            if (s.StartsWith("PuttSec") && Char.IsDigit(s, 7)) {
                editor.removeNode(n);
                i--;
            }
            if (s.StartsWith("AimPointNode") ) {
                editor.removeNode(n);
                i--;
            }
            i++;
        }
    }

    #endregion


    #region Animations

    static void AnnimateFirstSyvaTroNode() {
        // Multiplies the Z scale of syvatro arc 0's first node by 1.1 per call, compounding, so
        // ten calls give about 2.59. It needs the pool from InitSyvaTroPipes.
        mat4 myTransform = _mySyvatroArcs[0].MyForeSightNodes[0].getWorldTransform();
        float fFactor = 1.1f;
        mat4 scaletrans = MathLib.scale(new vec3(1, 1, fFactor));//squash or stretch
        myTransform *= scaletrans;
        _mySyvatroArcs[0].MyForeSightNodes[0].setWorldTransform(myTransform);
    }

    #endregion



    #region Core


    /// <summary>
    /// STAThread gives the thread the single-threaded apartment that Windows Forms needs for the
    /// side menu. Start-up order: paths and coordinate settings first, script callbacks before
    /// Engine.init, the menu before anything that reports to it, and the terrain lookup before
    /// WriteLOCALTeesAndPins, which needs it.
    /// </summary>
    [STAThread]
    static void Main(string[] args) {
        Engine engine = null;
        bool bError = false;
        try {
            Wrapper.init();
            _sCourseRootPath = pelrito.pelritoUtils.getAppPath();
            // A path containing "WorldBuilder" switches to a fixed project folder. Otherwise the
            // course root is the parent of the application path, and its last folder name becomes
            // the course name.
            if (_sCourseRootPath.Contains("WorldBuilder")) {
                _sCourseRootPath = @"D:\my UniGen Projects\unigineApp";
            }
            else {
                _sCourseRootPath = Path.GetDirectoryName(_sCourseRootPath);
            }
            _sCourseName = Path.GetFileName(_sCourseRootPath);

            LoadCoordSys();
            LoadCourseVariables();
            _myMouseMove = mouse_move;
            Unigine.Interpreter.addExternFunction("mousemove", _myMouseMove, "");
            _myGetPlaybackSpeed = get_playback_speed;
            Unigine.Interpreter.addExternFunction("getplaybackspeed", _myGetPlaybackSpeed, "");
            engine = Engine.init(16397, args, "", "");
            LoadMainMenu();

            Editor editor = Editor.get();
            int i = editor.findNode("MainTerrain");
            // Only an index above 0 is taken as the existing terrain.
            if (i > 0) {
                _myTer = ObjectTerrain.create(editor.getNode(i));
            }

            // Start-up clears leftover pipe nodes, refreshes the local tee and pin file and hides
            // the aim point.
            RemoveDynamicEntities();
            WriteLOCALTeesAndPins();
            ShowAimPoint("");

            Log.warning("pelrito Start Main Loop\n");
        } catch (Exception ex) {
            MessageBox.Show("Start up Error:" + ex.Message);
            bError = true;
        }

        // main loop; none when start-up failed before the engine was made
        while (engine != null && !engine.isDone()) {
            try {
                // Labels are resized before the frame renders, so the new sizes show in that
                // frame.
                if (_bScaleBillboards) ScaleBillBoards();

                engine.update();
                engine.render();
                engine.swap();

                // Animations advance after the swap, driven by wall-clock time, so their speed
                // does not depend on frame rate.
                if (_bAnyArcAnimation)
                    MultipleArcAnimation();

                if (_bPuttDisplay)
                    UpdatePuttLiveBall();

            } catch (Exception exc) {
                // A failing frame is logged and the loop goes on; bError then skips the closing
                // message and the menu close at exit.
                Log.warning("Loop Errored:" + exc.Message);
                bError = true;

            }
        }//main loop
        if (!bError) {
            MessageBox.Show("Finishing");
            if (_myMenu != null) {
                _myMenu.Close();
            }
        }
        Engine.shutdown();
    }
    #endregion
}
