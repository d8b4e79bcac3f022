// Stand-in for the Unigine engine (not the engine): the vector and matrix types the editor uses.
// Matrices are column-vector style: m<row><column>, translation in m03, m13, m23.
using System;

namespace Unigine {
    public struct vec3 {
        public float x, y, z;
        public vec3(float v) { x = y = z = v; }
        public vec3(float x, float y, float z) { this.x = x; this.y = y; this.z = z; }
        public vec3(vec3 v) { x = v.x; y = v.y; z = v.z; }
        internal vec3 Minus(vec3 b) => new vec3(x - b.x, y - b.y, z - b.z);
        /// <summary>This point moved by d times f.</summary>
        internal vec3 Along(vec3 d, float f) => new vec3(x + d.x * f, y + d.y * f, z + d.z * f);
        internal float Dot(vec3 b) => x * b.x + y * b.y + z * b.z;
        internal vec3 Cross(vec3 b) => new vec3(y * b.z - z * b.y, z * b.x - x * b.z, x * b.y - y * b.x);
        internal vec3 Normalized() { float l = (float)Math.Sqrt(Dot(this)); return l > 0 ? new vec3(x / l, y / l, z / l) : this; }
        internal string Text() => x.ToString("0.###") + "," + y.ToString("0.###") + "," + z.ToString("0.###");
    }

    public struct vec4 {
        public float x, y, z, w;
        public vec4(float v) { x = y = z = w = v; }
        public vec4(float x, float y, float z, float w) { this.x = x; this.y = y; this.z = z; this.w = w; }
    }

    public struct mat4 {
        public float m00, m01, m02, m03, m10, m11, m12, m13, m20, m21, m22, m23, m30, m31, m32, m33;

        internal float[] ToArray() => new[] { m00, m01, m02, m03, m10, m11, m12, m13, m20, m21, m22, m23, m30, m31, m32, m33 };

        internal static mat4 FromArray(float[] a) => new mat4 {
            m00 = a[0], m01 = a[1], m02 = a[2], m03 = a[3], m10 = a[4], m11 = a[5], m12 = a[6], m13 = a[7],
            m20 = a[8], m21 = a[9], m22 = a[10], m23 = a[11], m30 = a[12], m31 = a[13], m32 = a[14], m33 = a[15] };

        internal static readonly mat4 Identity = new mat4 { m00 = 1, m11 = 1, m22 = 1, m33 = 1 };

        internal vec3 Translation => new vec3(m03, m13, m23);

        /// <summary>Transforms a point (w = 1).</summary>
        internal vec3 Apply(vec3 p) => new vec3(m00 * p.x + m01 * p.y + m02 * p.z + m03,
            m10 * p.x + m11 * p.y + m12 * p.z + m13, m20 * p.x + m21 * p.y + m22 * p.z + m23);

        /// <summary>Length of the longest axis column, i.e. the largest scale.</summary>
        internal float MaxScale => (float)Math.Sqrt(Math.Max(m00 * m00 + m10 * m10 + m20 * m20,
            Math.Max(m01 * m01 + m11 * m11 + m21 * m21, m02 * m02 + m12 * m12 + m22 * m22)));

        public static mat4 operator *(mat4 a, mat4 b) {
            float[] x = a.ToArray(), y = b.ToArray(), r = new float[16];
            for (int i = 0; i < 4; i++)
                for (int j = 0; j < 4; j++)
                    for (int k = 0; k < 4; k++)
                        r[i * 4 + j] += x[i * 4 + k] * y[k * 4 + j];
            return FromArray(r);
        }

        /// <summary>Gauss-Jordan inverse; a singular matrix gives the identity.</summary>
        internal mat4 Inverse() {
            float[] a = ToArray();
            double[,] m = new double[4, 8];
            for (int i = 0; i < 4; i++) {
                for (int j = 0; j < 4; j++) m[i, j] = a[i * 4 + j];
                m[i, i + 4] = 1;
            }
            for (int c = 0; c < 4; c++) {
                int p = c;
                for (int r = c + 1; r < 4; r++) if (Math.Abs(m[r, c]) > Math.Abs(m[p, c])) p = r;
                if (Math.Abs(m[p, c]) < 1e-12) return Identity;
                for (int j = 0; j < 8; j++) { double t = m[c, j]; m[c, j] = m[p, j]; m[p, j] = t; }
                double d = m[c, c];
                for (int j = 0; j < 8; j++) m[c, j] /= d;
                for (int r = 0; r < 4; r++) {
                    if (r == c) continue;
                    double f = m[r, c];
                    for (int j = 0; j < 8; j++) m[r, j] -= f * m[c, j];
                }
            }
            float[] o = new float[16];
            for (int i = 0; i < 4; i++) for (int j = 0; j < 4; j++) o[i * 4 + j] = (float)m[i, j + 4];
            return FromArray(o);
        }
    }

    public static class MathLib {
        public static mat4 translate(vec3 v) { mat4 m = mat4.Identity; m.m03 = v.x; m.m13 = v.y; m.m23 = v.z; return m; }

        public static mat4 scale(vec3 v) { mat4 m = mat4.Identity; m.m00 = v.x; m.m11 = v.y; m.m22 = v.z; return m; }

        /// <summary>Rotation about Z by an angle in degrees.</summary>
        public static mat4 rotateZ(float fAngle) {
            double r = fAngle * Math.PI / 180;
            mat4 m = mat4.Identity;
            m.m00 = (float)Math.Cos(r); m.m01 = -(float)Math.Sin(r);
            m.m10 = (float)Math.Sin(r); m.m11 = (float)Math.Cos(r);
            return m;
        }

        /// <summary>Rotation about Y by an angle in degrees.</summary>
        public static mat4 rotateY(float fAngle) {
            double r = fAngle * Math.PI / 180;
            mat4 m = mat4.Identity;
            m.m00 = (float)Math.Cos(r); m.m02 = (float)Math.Sin(r);
            m.m20 = -(float)Math.Sin(r); m.m22 = (float)Math.Cos(r);
            return m;
        }

        /// <summary>
        /// Transform of an object at vPos looking at vTarget: its -Z axis points at the target and
        /// its Y axis leans to vUp (players look along their -Z).
        /// </summary>
        public static mat4 setTo(vec3 vPos, vec3 vTarget, vec3 vUp) {
            vec3 z = vPos.Minus(vTarget).Normalized();
            vec3 x = vUp.Cross(z).Normalized();
            vec3 y = z.Cross(x);
            mat4 m = mat4.Identity;
            m.m00 = x.x; m.m10 = x.y; m.m20 = x.z;
            m.m01 = y.x; m.m11 = y.y; m.m21 = y.z;
            m.m02 = z.x; m.m12 = z.y; m.m22 = z.z;
            m.m03 = vPos.x; m.m13 = vPos.y; m.m23 = vPos.z;
            return m;
        }
    }
}
