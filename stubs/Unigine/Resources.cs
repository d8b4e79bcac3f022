// Stand-in for the Unigine engine (not the engine): meshes, materials and images.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace Unigine {
    /// <summary>A mesh: the stand-in keeps its surface names and bound radius, not its geometry.</summary>
    public class Mesh {
        internal readonly List<string> lSurfaces = new List<string>();
        internal float fRadius = 1;

        Mesh() { }
        public static Mesh create() => new Mesh();

        public int addSphereSurface(string sName, float fRadius, int iStacks, int iSlices) {
            this.fRadius = fRadius;
            return addSurface(sName);
        }

        public int addCylinderSurface(string sName, float fRadius, float fHeight, int iStacks, int iSlices) {
            this.fRadius = Math.Max(fRadius, fHeight / 2);
            return addSurface(sName);
        }

        /// <summary>1 when the file is there, 0 otherwise.</summary>
        public int load(string sFile) {
            if (World.Opens(sFile)) return 1;
            Log.warning("Mesh: no file {0}", sFile);
            return 0;
        }

        public int addSurface(string sName) {
            lSurfaces.Add(sName);
            return lSurfaces.Count - 1;
        }
    }

    /// <summary>A material: named parameters (one value for a slider, four for a colour) and textures.</summary>
    public class Material {
        internal string sName, sLibrary;
        internal readonly List<string> lNames = new List<string>();
        internal readonly List<float[]> lValues = new List<float[]>();
        internal readonly SortedDictionary<int, string> dTextures = new SortedDictionary<int, string>();

        internal Material() { }
        public string getName() => sName;
        public int getNumParameters() => lNames.Count;
        public string getParameterName(int i) => lNames[i];
        public int findParameter(string s) => lNames.IndexOf(s);
        public void setParameter(int i, vec4 v) { lValues[i] = new[] { v.x, v.y, v.z, v.w }; }
        public void setParameterSlider(int i, float f) { lValues[i] = new[] { f }; }
        /// <summary>Records the texture file (the stand-in shows it; it draws nothing).</summary>
        public void setImageTextureName(int i, string sFile) { dTextures[i] = sFile; }

        internal string ParameterText => string.Join(" ", lNames.Select((s, i) =>
            s + "=" + string.Join(",", lValues[i].Select(v => v.ToString("0.###")))));
    }

    public class Materials {
        static Materials _me = new Materials();
        readonly List<string> _lLibraries = new List<string>();
        internal readonly List<Material> lMaterials = new List<Material>();

        Materials() { }
        public static Materials get() => _me;
        internal static void Reset() { _me = new Materials(); }
        public int getNumLibraries() => _lLibraries.Count;
        public string getLibraryName(int i) => _lLibraries[i];
        public int getNumMaterials(int iLib) => lMaterials.Count(m => m.sLibrary == _lLibraries[iLib]);
        public Material getMaterial(int iLib, int i) => lMaterials.Where(m => m.sLibrary == _lLibraries[iLib]).ElementAt(i);
        /// <summary>The material of that name, or null.</summary>
        public Material findMaterial(string s) => lMaterials.Find(m => m.sName == s);

        /// <summary>A new material with the parent's parameters; 1 when made, 0 when the parent is
        /// missing or the name is taken.</summary>
        public int inheritMaterial(string sParent, string sLibrary, string sName) {
            Material p = findMaterial(sParent);
            if (p == null || findMaterial(sName) != null) return 0;
            Add(sLibrary, sName, new[] { "inherit=" + sParent });
            return 1;
        }

        /// <summary>A material from the world file's tokens (inherit=..., parameter=values).</summary>
        internal void Add(string sLibrary, string sName, IEnumerable<string> tokens) {
            if (!_lLibraries.Contains(sLibrary)) _lLibraries.Add(sLibrary);
            Material m = new Material { sName = sName, sLibrary = sLibrary };
            foreach (string[] kv in tokens.Select(s => s.Split('='))) {
                if (kv[0] == "inherit") {
                    Material p = findMaterial(kv[1]);
                    m.lNames.AddRange(p.lNames);
                    m.lValues.AddRange(p.lValues.Select(v => (float[])v.Clone()));
                    continue;
                }
                int i = m.findParameter(kv[0]);
                if (i < 0) {
                    m.lNames.Add(kv[0]);
                    m.lValues.Add(null);
                    i = m.lNames.Count - 1;
                }
                m.lValues[i] = World.Floats(kv[1]);
            }
            lMaterials.Add(m);
        }
    }

    /// <summary>
    /// An image held as a System.Drawing bitmap. Files are read and written through streams, so
    /// Windows paths resolve as the rest of the program's file access does. save writes JPEG
    /// data whatever the file's extension (the quality is the JPEG quality); the bitmap has one
    /// level, so createMipmaps has nothing to add.
    /// </summary>
    public class Image {
        public const int FORMAT_RGB8 = 1;
        public const int FILTER_LINEAR = 1;
        Bitmap _bmp;

        Image() { }
        public static Image create() => new Image();

        public int load(string sFile) {
            if (!World.Opens(sFile)) return 0;
            using (MemoryStream ms = new MemoryStream(File.ReadAllBytes(sFile)))
            using (Bitmap b = new Bitmap(ms))
                Set(b.Clone(new Rectangle(0, 0, b.Width, b.Height), PixelFormat.Format24bppRgb));
            return 1;
        }

        public int getWidth(int iMip) => _bmp.Width;
        public int getHeight(int iMip) => _bmp.Height;
        public void flipY() { _bmp.RotateFlip(RotateFlipType.RotateNoneFlipY); }

        /// <summary>FORMAT_RGB8: 24-bit RGB.</summary>
        public int convertToFormat(int iFormat) {
            Set(Draw(_bmp.Width, _bmp.Height, new Rectangle(0, 0, _bmp.Width, _bmp.Height)));
            return 1;
        }

        public int create2D(int iWidth, int iHeight, int iFormat, int iMipmaps) {
            Set(new Bitmap(iWidth, iHeight, PixelFormat.Format24bppRgb));
            return 1;
        }

        /// <summary>Copies a w x h block of src at (xSrc, ySrc) into this image at (xDst, yDst).</summary>
        public int copy(Image src, int xDst, int yDst, int xSrc, int ySrc, int w, int h, int iSafe) {
            using (Graphics g = Graphics.FromImage(_bmp))
                g.DrawImage(src._bmp, new Rectangle(xDst, yDst, w, h), new Rectangle(xSrc, ySrc, w, h), GraphicsUnit.Pixel);
            return 1;
        }

        public int resize(int iWidth, int iHeight, int iFilter) {
            Set(Draw(iWidth, iHeight, new Rectangle(0, 0, _bmp.Width, _bmp.Height)));
            return 1;
        }

        public int createMipmaps(int iFilter, float fGamma) => 1;

        public int save(string sFile, float fQuality) {
            ImageCodecInfo jpeg = ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == ImageFormat.Jpeg.Guid);
            EncoderParameters ep = new EncoderParameters(1);
            ep.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)(fQuality * 100));
            using (FileStream fs = File.Create(sFile))
                _bmp.Save(fs, jpeg, ep);
            return 1;
        }

        public void clear() { Set(null); }
        public void release() { Set(null); }

        Bitmap Draw(int w, int h, Rectangle rSrc) {
            Bitmap b = new Bitmap(w, h, PixelFormat.Format24bppRgb);
            using (Graphics g = Graphics.FromImage(b)) {
                g.InterpolationMode = InterpolationMode.HighQualityBilinear;
                using (ImageAttributes ia = new ImageAttributes()) {
                    ia.SetWrapMode(WrapMode.TileFlipXY);
                    g.DrawImage(_bmp, new Rectangle(0, 0, w, h), rSrc.X, rSrc.Y, rSrc.Width, rSrc.Height, GraphicsUnit.Pixel, ia);
                }
            }
            return b;
        }

        void Set(Bitmap b) {
            _bmp?.Dispose();
            _bmp = b;
        }
    }
}
