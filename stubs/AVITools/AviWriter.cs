// Stand-in for AVITools.AviWriter: writes an uncompressed AVI (RIFF 'AVI ', one video stream of 24-bit
// bottom-up DIB frames, an idx1 index). The first frame sets the video size; later frames are scaled to it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace AVITools
{
    public class AviWriter
    {
        private BinaryWriter file;
        private int fps, width, height, frameBytes;
        private long moviStart;
        private readonly List<long> frameOffsets = new List<long>();

        /// <summary>Starts a new AVI file at <paramref name="fileName"/> with <paramref name="fps"/> frames a second.</summary>
        public void Open(string fileName, int fps)
        {
            Close();
            this.fps = Math.Max(1, fps);
            width = height = 0;
            frameOffsets.Clear();
            file = new BinaryWriter(new FileStream(fileName, FileMode.Create, FileAccess.Write));
        }

        /// <summary>Appends one frame.</summary>
        public void AddFrame(Bitmap frame)
        {
            if (file == null) throw new InvalidOperationException("The AVI file is not open.");
            if (width == 0) { width = frame.Width; height = frame.Height; WriteHeaders(); }
            using (var bmp = new Bitmap(width, height, PixelFormat.Format24bppRgb))
            {
                using (var g = Graphics.FromImage(bmp)) g.DrawImage(frame, 0, 0, width, height);
                var data = bmp.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
                try
                {
                    int rowBytes = (width * 3 + 3) & ~3;
                    var row = new byte[rowBytes];
                    frameOffsets.Add(file.BaseStream.Position - moviStart);
                    Chunk("00db", frameBytes);
                    for (int y = height - 1; y >= 0; y--)   // a DIB runs bottom-up
                    {
                        Marshal.Copy(IntPtr.Add(data.Scan0, y * data.Stride), row, 0, width * 3);
                        file.Write(row);
                    }
                }
                finally { bmp.UnlockBits(data); }
            }
        }

        /// <summary>Writes the frame count, sizes and index and closes the file.</summary>
        public void Close()
        {
            if (file == null) return;
            if (width == 0) { width = height = 1; WriteHeaders(); }
            var s = file.BaseStream;
            long moviEnd = s.Position;
            Chunk("idx1", frameOffsets.Count * 16);
            foreach (long offset in frameOffsets) { FourCC("00db"); file.Write(0x10); file.Write((int)offset); file.Write(frameBytes); }
            long end = s.Position;
            Patch(4, end - 8);                              // RIFF size
            Patch(moviStart - 4, moviEnd - moviStart);      // movi LIST size
            Patch(48, frameOffsets.Count);                  // avih dwTotalFrames
            Patch(140, frameOffsets.Count);                 // strh dwLength
            file.Close();
            file = null;
        }

        private void WriteHeaders()
        {
            int rowBytes = (width * 3 + 3) & ~3;
            frameBytes = rowBytes * height;
            FourCC("RIFF"); file.Write(0); FourCC("AVI ");
            FourCC("LIST"); file.Write(4 + 8 + 56 + 12 + 8 + 56 + 8 + 40); FourCC("hdrl");
            Chunk("avih", 56);
            file.Write(1000000 / fps); file.Write(frameBytes * fps); file.Write(0); file.Write(0x10); // AVIF_HASINDEX
            file.Write(0); file.Write(0); file.Write(1); file.Write(frameBytes); file.Write(width); file.Write(height);
            file.Write(new byte[16]);
            FourCC("LIST"); file.Write(4 + 8 + 56 + 8 + 40); FourCC("strl");
            Chunk("strh", 56);
            FourCC("vids"); FourCC("DIB "); file.Write(0); file.Write(0); file.Write(0);
            file.Write(1); file.Write(fps); file.Write(0); file.Write(0); file.Write(frameBytes); file.Write(-1); file.Write(0);
            file.Write((short)0); file.Write((short)0); file.Write((short)width); file.Write((short)height);
            Chunk("strf", 40);                              // BITMAPINFOHEADER, BI_RGB, 24 bits
            file.Write(40); file.Write(width); file.Write(height); file.Write((short)1); file.Write((short)24);
            file.Write(0); file.Write(frameBytes); file.Write(0); file.Write(0); file.Write(0); file.Write(0);
            FourCC("LIST"); file.Write(0); moviStart = file.BaseStream.Position; FourCC("movi");
        }

        private void FourCC(string code) => file.Write(Encoding.ASCII.GetBytes(code));
        private void Chunk(string code, int size) { FourCC(code); file.Write(size); }

        private void Patch(long position, long value)
        {
            long here = file.BaseStream.Position;
            file.BaseStream.Position = position;
            file.Write((int)value);
            file.BaseStream.Position = here;
        }
    }
}
