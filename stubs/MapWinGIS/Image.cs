// Stand-in for MapWinGIS.Image / ImageClass: a picture with its place on the map (world file), opened, saved, drawn as a layer.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;

namespace MapWinGIS
{
    public class Image : MapWindow.Interfaces.Layer
    {
        internal Bitmap Picture;

        public string Filename { get; private set; } = "";
        public int Width => Picture?.Width ?? 0;
        public int Height => Picture?.Height ?? 0;
        /// <summary>Map units per pixel, across and down.</summary>
        public double dX { get; set; } = 1;
        public double dY { get; set; } = 1;
        /// <summary>Map position of the centre of the lower-left pixel.</summary>
        public double XllCenter { get; set; }
        public double YllCenter { get; set; }

        public Extents Extents
        {
            get
            {
                var e = new Extents();
                e.SetBounds(XllCenter - dX / 2, YllCenter - dY / 2, 0, XllCenter + dX * (Width - 0.5), YllCenter + dY * (Height - 0.5), 0);
                return e;
            }
        }

        /// <summary>Opens a picture file; a world file beside it (.bpw, .jgw, .pgw, .gfw, .tfw or .wld) places it on the map.</summary>
        public bool Open(string imageFileName, object fileType = null, bool inRam = true, object cBack = null)
        {
            try
            {
                // This stub decodes the picture only with System.Drawing and ignores fileType,
                // inRam and cBack. MapWinGIS opens rasters through GDAL and reports progress to
                // its cBack callback.
                using (var fs = File.OpenRead(imageFileName))
                using (var b = new Bitmap(fs)) Picture = new Bitmap(b);
                Filename = imageFileName;
                dX = dY = 1; XllCenter = YllCenter = 0;
                string ext = Path.GetExtension(imageFileName);
                string world = ext.Length == 4 ? imageFileName.Substring(0, imageFileName.Length - 3) + ext[1] + ext[3] + "w" : "";
                if (!File.Exists(world)) world = imageFileName.Substring(0, imageFileName.Length - ext.Length) + ".wld";
                if (File.Exists(world))
                {
                    var v = Array.ConvertAll(File.ReadAllLines(world), s => double.Parse(s.Trim(), CultureInfo.InvariantCulture));
                    dX = v[0]; dY = -v[3];
                    XllCenter = v[4]; YllCenter = v[5] + v[3] * (Height - 1);
                }
                return true;
            }
            catch (Exception) { return false; }
        }

        /// <summary>Saves the picture in the format its extension names (bmp, jpg, gif, png, tif).</summary>
        public bool Save(string imageFileName, bool writeWorldFile = false, object fileType = null, object cBack = null)
        {
            if (Picture == null || string.IsNullOrEmpty(imageFileName)) return false;
            try
            {
                string ext = Path.GetExtension(imageFileName).ToLowerInvariant();
                var format = ext == ".jpg" || ext == ".jpeg" || ext == ".jpe" || ext == ".jfif" ? ImageFormat.Jpeg
                    : ext == ".gif" ? ImageFormat.Gif : ext == ".png" ? ImageFormat.Png
                    : ext == ".tif" || ext == ".tiff" ? ImageFormat.Tiff : ImageFormat.Bmp;
                using (var fs = File.Create(imageFileName)) Picture.Save(fs, format);
                if (writeWorldFile && ext.Length == 4)
                {
                    var c = CultureInfo.InvariantCulture;
                    File.WriteAllLines(imageFileName.Substring(0, imageFileName.Length - 3) + ext[1] + ext[3] + "w", new[]
                    {
                        dX.ToString("R", c), "0", "0", (-dY).ToString("R", c), XllCenter.ToString("R", c),
                        (YllCenter + dY * (Height - 1)).ToString("R", c)
                    });
                }
                Filename = imageFileName;
                return true;
            }
            catch (Exception) { return false; }
        }

        public bool Close()
        {
            Picture?.Dispose();
            Picture = null;
            return true;
        }
    }

    public class ImageClass : Image { }
}
