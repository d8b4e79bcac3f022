// Stand-in for the Unigine engine (not the engine): a terrain whose heights come from the
// stand-in's own plain-text .TER file (not Unigine's binary terrain):
//
//   # comment lines and blank lines are skipped
//   step 1280          metres between grid points
//   surfaces 4 4       surfaces across (x) and down (y), the tiles an aerial is cut into
//   10 10.5 11 ...     one line of heights per grid row: the first line is y = 0, the first
//   ...                value on a line x = 0, the next ones step metres further on
//
// Heights between grid points are bilinear; outside the grid the edge heights carry on. The
// terrain's own (local) coordinates start at its south-west corner.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace Unigine {
    public class ObjectTerrain : Object {
        internal ObjectTerrain() { }
        float[][] _h;
        float _fStep = 1;
        int _iSurfacesX = 1, _iSurfacesY = 1;
        string _sTerrainName = "", _sDiffuse = "";
        readonly Dictionary<string, string> _dSurfaceTextures = new Dictionary<string, string>();

        public static ObjectTerrain create() => new ObjectTerrain();
        public static ObjectTerrain create(Node n) => n as ObjectTerrain;

        /// <summary>Reads the heights of a .TER file; 1 when read, 0 when the file is missing.</summary>
        public int loadTerrain(string sFile) {
            if (!World.Opens(sFile)) {
                Log.warning("ObjectTerrain: no terrain {0}", sFile);
                return 0;
            }
            List<float[]> rows = new List<float[]>();
            foreach (string sLine in File.ReadAllLines(sFile)) {
                string[] f = sLine.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
                if (f.Length == 0 || f[0].StartsWith("#")) continue;
                if (f[0] == "step") _fStep = ToF(f[1]);
                else if (f[0] == "surfaces") {
                    _iSurfacesX = int.Parse(f[1]);
                    _iSurfacesY = int.Parse(f[2]);
                }
                else rows.Add(f.Select(ToF).ToArray());
            }
            _h = rows.ToArray();
            return 1;
        }

        public void setTerrainName(string s) { _sTerrainName = s; }
        public int getSurfacesX() => _iSurfacesX;
        public int getSurfacesY() => _iSurfacesY;
        public void setSurfaceDiffuseTextureName(int x, int y, string sFile) { _dSurfaceTextures[x + "x" + y] = sFile; }
        public void setDiffuseTextureName(string sFile) { _sDiffuse = sFile; }
        /// <summary>Collision is a physics matter; the stand-in has no physics.</summary>
        public void setCollider(int iEnable) { }
        public int getNumMaterials() => lMaterials.Count(s => s != null);

        /// <summary>Height at a point in the terrain's own coordinates.</summary>
        public float getHeight(float x, float y) {
            if (_h == null || _h.Length == 0) return 0;
            float gy = Clamp(y / _fStep, _h.Length - 1);
            int iy = (int)gy;
            float[] r0 = _h[iy], r1 = _h[Math.Min(iy + 1, _h.Length - 1)];
            float gx = Clamp(x / _fStep, r0.Length - 1);
            int ix = (int)gx;
            float fx = gx - ix, fy = gy - iy;
            float h0 = r0[ix] + (r0[Math.Min(ix + 1, r0.Length - 1)] - r0[ix]) * fx;
            float h1 = r1[ix] + (r1[Math.Min(ix + 1, r1.Length - 1)] - r1[ix]) * fx;
            return h0 + (h1 - h0) * fy;
        }

        /// <summary>
        /// Where the segment p0-p1 (terrain coordinates) first passes from above the grid to on or
        /// below it: the point goes to vHit and vHitPoint, the surface normal to vNormal. Returns 1
        /// on a hit, 0 otherwise.
        /// </summary>
        public int getIntersection(vec3 p0, vec3 p1, ref vec3 vHit, ref vec3 vHitPoint, ref vec4 vNormal, int iSurface, int iMask) {
            if (!HitLocal(p0, p1, out float t)) return 0;
            vHit = vHitPoint = p0.Along(p1.Minus(p0), t);
            vec3 n = Normal(vHit);
            vNormal = new vec4(n.x, n.y, n.z, 0);
            return 1;
        }

        internal override bool Hit(vec3 p0, vec3 p1, out float t) {
            mat4 inv = getWorldTransform().Inverse();
            return HitLocal(inv.Apply(p0), inv.Apply(p1), out t);
        }

        bool HitLocal(vec3 p0, vec3 p1, out float t) {
            t = 0;
            if (_h == null || _h.Length == 0) return false;
            vec3 d = p1.Minus(p0);
            int n = (int)Math.Min(100000, Math.Max(256, Math.Sqrt(d.Dot(d)) / (_fStep / 8)));
            float fPrev = Above(p0, d, 0);
            for (int i = 1; i <= n; i++) {
                float s0 = (float)(i - 1) / n, s1 = (float)i / n, fCur = Above(p0, d, s1);
                if (fPrev > 0 && fCur <= 0) {
                    for (int k = 0; k < 30; k++) {
                        float m = (s0 + s1) / 2;
                        if (Above(p0, d, m) > 0) s0 = m; else s1 = m;
                    }
                    vec3 p = p0.Along(d, s1);
                    float fMaxX = (_h[0].Length - 1) * _fStep, fMaxY = (_h.Length - 1) * _fStep;
                    if (p.x >= 0 && p.y >= 0 && p.x <= fMaxX && p.y <= fMaxY) {
                        t = s1;
                        return true;
                    }
                }
                fPrev = fCur;
            }
            return false;
        }

        float Above(vec3 p0, vec3 d, float s) {
            vec3 p = p0.Along(d, s);
            return p.z - getHeight(p.x, p.y);
        }

        internal vec3 Normal(vec3 p) {
            float e = _fStep / 10;
            float dx = (getHeight(p.x + e, p.y) - getHeight(p.x - e, p.y)) / (2 * e);
            float dy = (getHeight(p.x, p.y + e) - getHeight(p.x, p.y - e)) / (2 * e);
            return new vec3(-dx, -dy, 1).Normalized();
        }

        static float Clamp(float v, int iMax) => Math.Max(0, Math.Min(v, iMax));
        internal static float ToF(string s) => float.Parse(s, CultureInfo.InvariantCulture);

        internal override string Detail => _sTerrainName + ", " + _dSurfaceTextures.Count + " surface textures" +
            (_sDiffuse == "" ? "" : ", diffuse " + Path.GetFileName(_sDiffuse.Replace('\\', '/'))) + " " + base.Detail;
    }
}
