// Stand-in for the Unigine engine (not the engine): the scene's nodes, kept in memory. Nothing is
// drawn; the stand-in's window (Engine.cs) lists the nodes.
using System;
using System.Collections.Generic;
using System.IO;

namespace Unigine {
    public class WorldBoundSphere {
        readonly vec3 _vCenter;
        internal WorldBoundSphere(vec3 vCenter) { _vCenter = vCenter; }
        public vec3 getCenter() => _vCenter;
    }

    /// <summary>A scene node: name, local transform under its parent, enabled flag, data string.</summary>
    public class Node {
        internal string sName = "";
        internal mat4 mLocal = mat4.Identity;
        internal Node nParent;
        internal readonly List<Node> lChildren = new List<Node>();
        internal bool bEnabled = true;
        /// <summary>Bound-sphere radius before scaling, used by Editor.getIntersection.</summary>
        internal float fRadius = 1;
        string _sData = "";

        internal Node() { }
        public string getName() => sName;
        public void setName(string s) { sName = s ?? ""; }
        public string getTypeName() => GetType().Name;
        public Node getNode() => this;
        /// <summary>Unigine frees its handle here; the stand-in holds none.</summary>
        public void release() { }
        public void setEnabled(int iEnabled) { bEnabled = iEnabled != 0; }
        public string getData() => _sData;
        public void setData(string s) { _sData = s ?? ""; }
        public mat4 getTransform() => mLocal;
        public void setTransform(mat4 m) { mLocal = m; }
        public mat4 getWorldTransform() => nParent == null ? mLocal : nParent.getWorldTransform() * mLocal;
        public void setWorldTransform(mat4 m) { mLocal = nParent == null ? m : nParent.getWorldTransform().Inverse() * m; }

        /// <summary>Moves the node under a new parent; its local transform is kept.</summary>
        public void setParent(Node n) {
            nParent?.lChildren.Remove(this);
            nParent = n;
            n?.lChildren.Add(this);
        }

        public int findChild(string s) => lChildren.FindIndex(c => c.sName == s);
        public Node getChild(int i) => lChildren[i];
        public int getNumChilds() => lChildren.Count;
        /// <summary>
        /// The centre is always the node's own world position here, whereas Unigine gives the
        /// centre of the node's bounds, which can lie away from its origin.
        /// </summary>
        public WorldBoundSphere getWorldBoundSphere() => new WorldBoundSphere(getWorldTransform().Translation);

        internal bool Shown => bEnabled && (nParent == null || nParent.Shown);
        internal virtual string Detail => _sData;

        /// <summary>Where the world segment p0-p1 first meets the node (0..1 along it), if it does.</summary>
        internal virtual bool Hit(vec3 p0, vec3 p1, out float t) {
            t = 0;
            if (this is NodeDummy || this is Player) return false;
            mat4 w = getWorldTransform();
            float r = fRadius * w.MaxScale;
            vec3 d = p1.Minus(p0), f = p0.Minus(w.Translation);
            float a = d.Dot(d), b = 2 * f.Dot(d), c = f.Dot(f) - r * r, disc = b * b - 4 * a * c;
            if (a == 0 || disc < 0) return false;
            t = Math.Max(0, (-b - (float)Math.Sqrt(disc)) / (2 * a));
            return t <= 1 && (-b + (float)Math.Sqrt(disc)) >= 0;
        }
    }

    public class NodeDummy : Node {
        internal NodeDummy() { }
        public static NodeDummy create() => new NodeDummy();
    }

    /// <summary>A node standing for the contents of a .node file (the file itself is not read).</summary>
    public class NodeReference : Node {
        internal NodeReference() { }
        internal string sFile;
        public static NodeReference create(string sFile) {
            if (!World.Opens(sFile)) Log.warning("NodeReference: no file {0}", sFile);
            return new NodeReference { sFile = sFile };
        }
        internal override string Detail => Path.GetFileName(sFile.Replace('\\', '/')) + " " + base.Detail;
    }

    /// <summary>Objects carry a material and a property name per surface.</summary>
    public class Object : Node {
        internal int iSurfaces = 1;
        internal readonly List<string> lMaterials = new List<string>();
        internal readonly List<string> lProperties = new List<string>();

        internal Object() { }
        public int getNumSurfaces() => iSurfaces;
        public void setMaterial(string s, int iSurface) { Put(lMaterials, iSurface, s); }
        public void setProperty(string s, int iSurface) { Put(lProperties, iSurface, s); }
        public string getMaterialName(int iSurface) => iSurface < lMaterials.Count ? lMaterials[iSurface] ?? "" : "";
        /// <summary>Shadows are a rendering matter; the stand-in draws nothing.</summary>
        public void setCastShadow(int iEnable, int iSurface) { }
        public void setCastWorldShadow(int iEnable, int iSurface) { }

        static void Put(List<string> l, int i, string s) {
            while (l.Count <= i) l.Add(null);
            l[i] = s;
        }
        internal override string Detail => string.Join("|", lMaterials) + " " + base.Detail;
    }

    public class ObjectMeshStatic : Object {
        internal ObjectMeshStatic() { }
        /// <summary>
        /// The mesh file is not read and iUnique is ignored: the object always gets one surface and
        /// the default radius, whereas Unigine takes its surfaces and bounds from the mesh.
        /// </summary>
        public static ObjectMeshStatic create(string sMeshFile, int iUnique) {
            if (!World.Opens(sMeshFile)) Log.warning("ObjectMeshStatic: no mesh {0}", sMeshFile);
            return new ObjectMeshStatic();
        }
        public static ObjectMeshStatic create(Mesh m) =>
            new ObjectMeshStatic { iSurfaces = Math.Max(1, m.lSurfaces.Count), fRadius = m.fRadius };
    }

    /// <summary>A mesh built in code; the stand-in keeps its vertices for its bound.</summary>
    public class ObjectMeshDynamic : Object {
        internal ObjectMeshDynamic() { }
        readonly List<vec3> _lVertices = new List<vec3>();
        readonly List<vec4> _lTexCoords = new List<vec4>();
        readonly List<int> _lFans = new List<int>();

        public static ObjectMeshDynamic create(int iFlags) => new ObjectMeshDynamic();
        public static ObjectMeshDynamic create(Node n) => n as ObjectMeshDynamic;
        public void clearVertex() { _lVertices.Clear(); _lTexCoords.Clear(); }
        public void clearIndices() { _lFans.Clear(); }
        public void addTriangleFan(int iNumVertex) { _lFans.Add(iNumVertex); }
        public void addVertex(vec3 v) { _lVertices.Add(v); }
        public void addTexCoord(vec4 v) { _lTexCoords.Add(v); }
        public void updateBounds() {
            fRadius = 0;
            foreach (vec3 v in _lVertices) fRadius = Math.Max(fRadius, (float)Math.Sqrt(v.Dot(v)));
        }
        /// <summary>Tangents and GPU buffers are rendering matters; the stand-in draws nothing.</summary>
        public void updateTangents() { }
        public void flushVertex() { }
        public void flushIndices() { }
    }

    public class ObjectBillboard : Object {
        internal ObjectBillboard() { }
        float _fWidth, _fHeight;
        vec3 _vOffset;

        public static ObjectBillboard create(float fWidth, float fHeight) {
            ObjectBillboard b = new ObjectBillboard();
            b.setSize(fWidth, fHeight);
            return b;
        }
        public static ObjectBillboard create(Node n) => n as ObjectBillboard;
        public float getHeight() => _fHeight;
        public void setSize(float fWidth, float fHeight) {
            _fWidth = fWidth;
            _fHeight = fHeight;
            fRadius = Math.Max(fWidth, fHeight) / 2;
        }
        public void setOffset(vec3 v) { _vOffset = v; }
        internal override string Detail => "size " + _fWidth.ToString("0.##") + "x" + _fHeight.ToString("0.##") +
            " offset " + _vOffset.Text() + " " + base.Detail;
    }

    public class Player : Node {
        internal Player() { }
        public static Player create(Node n) => n as Player;
    }

    public class PlayerDummy : Player {
        internal PlayerDummy() { }
        int _iViewportMask = -1;
        public static PlayerDummy create() => new PlayerDummy();
        public static new PlayerDummy create(Node n) => n as PlayerDummy;
        public void setViewportMask(int iMask) { _iViewportMask = iMask; }
        internal override string Detail => "viewport mask " + _iViewportMask + " " + base.Detail;
    }

    public class PlayerPersecutor : Player {
        internal PlayerPersecutor() { }
        Node _nTarget;
        int _iCollision = 1;
        public static new PlayerPersecutor create(Node n) => n as PlayerPersecutor;
        public void setTarget(Node n) { _nTarget = n; }
        public void setCollision(int iCollision) { _iCollision = iCollision; }
        internal override string Detail => "target " + _nTarget?.sName + " collision " + _iCollision + " " + base.Detail;
    }

    /// <summary>The scene: every node in load/add order (children included), found by name.</summary>
    public class Editor {
        internal Editor() { }
        static Editor _me = new Editor();
        internal readonly List<Node> lNodes = new List<Node>();

        public static Editor get() => _me;
        internal static void Reset() { _me = new Editor(); }
        public int findNode(string s) => lNodes.FindIndex(n => n.sName == s);
        public Node getNode(int i) => lNodes[i];
        public int getNumNodes() => lNodes.Count;
        public void addNode(Node n) { if (!lNodes.Contains(n)) lNodes.Add(n); }

        /// <summary>Takes the node and everything under it out of the scene.</summary>
        public void removeNode(Node n) {
            n.setParent(null);
            Remove(n);
        }
        void Remove(Node n) {
            lNodes.Remove(n);
            foreach (Node c in n.lChildren) Remove(c);
        }

        /// <summary>Editor and game share the stand-in's one current camera.</summary>
        public void setPlayer(Player p) { Game.get().setPlayer(p); }

        /// <summary>The enabled object, reference or terrain the world segment p0-p1 meets first.</summary>
        public Node getIntersection(vec3 p0, vec3 p1, ref vec3 vHit, ref vec3 vHitPoint, ref vec4 vNormal, ref int iSurface, ref int iR) {
            Node nBest = null;
            float fBest = float.MaxValue;
            // Each node is tested against its bound sphere (a terrain against its height grid)
            // rather than its actual geometry as in Unigine, so a hit can fall in empty space
            // inside the sphere.
            foreach (Node n in lNodes) {
                if (n.Shown && n.Hit(p0, p1, out float t) && t < fBest) {
                    fBest = t;
                    nBest = n;
                }
            }
            if (nBest == null) return null;
            vHit = vHitPoint = p0.Along(p1.Minus(p0), fBest);
            // Apart from terrain, the normal simply points away from the node's centre; iSurface
            // is always 0 and iR is not read, unlike Unigine, which reports the surface actually
            // hit.
            vec3 vN = nBest is ObjectTerrain ter ? ter.Normal(ter.getWorldTransform().Inverse().Apply(vHit))
                : vHit.Minus(nBest.getWorldTransform().Translation).Normalized();
            vNormal = new vec4(vN.x, vN.y, vN.z, 0);
            iSurface = 0;
            return nBest;
        }
    }
}
