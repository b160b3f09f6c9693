// Stand-in for the AnimatedGif library (AnimatedGif.AnimatedGif.Create, AnimatedGifCreator, GifQuality),
// which is not served here. It writes real animated GIF files: each frame is encoded by System.Drawing's
// GIF encoder (which picks the palette), and its image block is copied into one file together with a
// Graphic Control Extension for the frame's delay and a NETSCAPE2.0 block for the repeat count.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;

namespace AnimatedGif
{
    /// <summary>How a frame's colours are reduced before it is encoded.</summary>
    public enum GifQuality
    {
        Default,
        Bit8,
        Bit4,
        Grayscale
    }

    public static class AnimatedGif
    {
        /// <summary>Starts a GIF at <paramref name="filePath"/>; delay in milliseconds, repeat 0 = loop forever.</summary>
        public static AnimatedGifCreator Create(string filePath, int delay, int repeat = 0)
        {
            return new AnimatedGifCreator(filePath, delay, repeat);
        }
    }

    public class AnimatedGifCreator : IDisposable
    {
        private Stream _stream;
        // Loop count of the NETSCAPE2.0 block: 0 loops forever; below 0 writes no block (plays once).
        private readonly int _repeat;
        // Delay in milliseconds for frames added without their own delay.
        private readonly int _delay;
        private Size _size;
        private int _frames;

        public AnimatedGifCreator(string filePath, int delay, int repeat = 0)
        {
            _delay = delay;
            _repeat = repeat;
            _stream = new FileStream(filePath, FileMode.Create, FileAccess.Write, FileShare.Read);
        }

        /// <summary>Adds one frame; delay in milliseconds (-1 takes the creator's delay).</summary>
        public void AddFrame(Image img, int delay = -1, GifQuality quality = GifQuality.Default)
        {
            if (_stream == null) throw new ObjectDisposedException(nameof(AnimatedGifCreator));
            if (img == null) throw new ArgumentNullException(nameof(img));

            if (_frames == 0)
            {
                _size = img.Size;
                WriteHeader(_size.Width, _size.Height);
            }

            byte[] encoded = EncodeFrame(img, quality);
            GifImageBlock block = GifImageBlock.Read(encoded);

            int ms = delay < 0 ? _delay : delay;
            WriteGraphicControl(Math.Max(0, Math.Min(ushort.MaxValue, ms / 10)));
            block.WriteTo(_stream);
            _frames++;
        }

        /// <summary>Writes the trailer and closes the file; a second call does nothing.</summary>
        public void Dispose()
        {
            if (_stream == null) return;
            try
            {
                if (_frames == 0) WriteHeader(1, 1);
                _stream.WriteByte(0x3B);
                _stream.Flush();
            }
            finally
            {
                _stream.Dispose();
                _stream = null;
            }
        }

        // Draws the frame at the GIF's size (the first frame's), reduces its colours as asked and
        // encodes it with System.Drawing's GIF encoder.
        private byte[] EncodeFrame(Image img, GifQuality quality)
        {
            using (var bmp = new Bitmap(_size.Width, _size.Height, PixelFormat.Format32bppArgb))
            {
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.White);
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                    g.DrawImage(img, new Rectangle(0, 0, _size.Width, _size.Height));
                }
                if (quality == GifQuality.Grayscale) ToGrayscale(bmp);
                else if (quality == GifQuality.Bit4) ReduceColours(bmp, 16);

                using (var ms = new MemoryStream())
                {
                    bmp.Save(ms, ImageFormat.Gif);
                    return ms.ToArray();
                }
            }
        }

        private static void ToGrayscale(Bitmap bmp)
        {
            int[] px = ReadPixels(bmp);
            for (int i = 0; i < px.Length; i++)
            {
                int c = px[i];
                int y = (((c >> 16) & 0xFF) * 299 + ((c >> 8) & 0xFF) * 587 + (c & 0xFF) * 114) / 1000;
                px[i] = unchecked((int)0xFF000000) | (y << 16) | (y << 8) | y;
            }
            WritePixels(bmp, px);
        }

        // Picks the most used colours (counted on 4 bits a channel) and maps every pixel to the nearest.
        private static void ReduceColours(Bitmap bmp, int count)
        {
            int[] px = ReadPixels(bmp);
            var counts = new int[4096];
            var sums = new long[4096, 3];
            foreach (int c in px)
            {
                int r = (c >> 16) & 0xFF, g = (c >> 8) & 0xFF, b = c & 0xFF;
                int k = ((r >> 4) << 8) | ((g >> 4) << 4) | (b >> 4);
                counts[k]++;
                sums[k, 0] += r; sums[k, 1] += g; sums[k, 2] += b;
            }
            var buckets = new List<int>();
            for (int k = 0; k < 4096; k++) if (counts[k] > 0) buckets.Add(k);
            buckets.Sort((a, b) => counts[b].CompareTo(counts[a]));
            int n = Math.Min(count, buckets.Count);
            var pal = new int[n, 3];
            for (int i = 0; i < n; i++)
            {
                int k = buckets[i];
                for (int ch = 0; ch < 3; ch++) pal[i, ch] = (int)(sums[k, ch] / counts[k]);
            }
            var map = new Dictionary<int, int>();
            for (int i = 0; i < px.Length; i++)
            {
                int c = px[i] & 0xFFFFFF;
                if (!map.TryGetValue(c, out int best))
                {
                    int r = (c >> 16) & 0xFF, g = (c >> 8) & 0xFF, b = c & 0xFF;
                    int bestD = int.MaxValue;
                    for (int j = 0; j < n; j++)
                    {
                        int dr = r - pal[j, 0], dg = g - pal[j, 1], db = b - pal[j, 2];
                        int d = dr * dr + dg * dg + db * db;
                        if (d < bestD) { bestD = d; best = j; }
                    }
                    map[c] = best;
                }
                px[i] = unchecked((int)0xFF000000) | (pal[best, 0] << 16) | (pal[best, 1] << 8) | pal[best, 2];
            }
            WritePixels(bmp, px);
        }

        private static int[] ReadPixels(Bitmap bmp)
        {
            var rect = new Rectangle(0, 0, bmp.Width, bmp.Height);
            BitmapData data = bmp.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            try
            {
                var px = new int[bmp.Width * bmp.Height];
                for (int y = 0; y < bmp.Height; y++)
                    System.Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, px, y * bmp.Width, bmp.Width);
                return px;
            }
            finally { bmp.UnlockBits(data); }
        }

        private static void WritePixels(Bitmap bmp, int[] px)
        {
            var rect = new Rectangle(0, 0, bmp.Width, bmp.Height);
            BitmapData data = bmp.LockBits(rect, ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            try
            {
                for (int y = 0; y < bmp.Height; y++)
                    System.Runtime.InteropServices.Marshal.Copy(px, y * bmp.Width, data.Scan0 + y * data.Stride, bmp.Width);
            }
            finally { bmp.UnlockBits(data); }
        }

        // "GIF89a", a logical screen without a global colour table, and the loop block.
        private void WriteHeader(int width, int height)
        {
            var w = new List<byte>();
            w.AddRange(new byte[] { (byte)'G', (byte)'I', (byte)'F', (byte)'8', (byte)'9', (byte)'a' });
            AddShort(w, width);
            AddShort(w, height);
            w.Add(0x70); // no global table, colour resolution 8 bits
            w.Add(0);    // background colour index
            w.Add(0);    // pixel aspect ratio
            if (_repeat >= 0)
            {
                w.Add(0x21); w.Add(0xFF); w.Add(11);
                foreach (char ch in "NETSCAPE2.0") w.Add((byte)ch);
                w.Add(3); w.Add(1);
                AddShort(w, Math.Min(_repeat, ushort.MaxValue));
                w.Add(0);
            }
            _stream.Write(w.ToArray(), 0, w.Count);
        }

        private void WriteGraphicControl(int centiseconds)
        {
            var w = new List<byte> { 0x21, 0xF9, 4, 0x04 }; // disposal 1: leave the frame in place
            AddShort(w, centiseconds);
            w.Add(0); // transparent index (unused)
            w.Add(0);
            _stream.Write(w.ToArray(), 0, w.Count);
        }

        private static void AddShort(List<byte> w, int v)
        {
            w.Add((byte)(v & 0xFF));
            w.Add((byte)((v >> 8) & 0xFF));
        }

        /// <summary>The first image of an encoded GIF: its descriptor, colour table and LZW data.</summary>
        private sealed class GifImageBlock
        {
            private byte[] _descriptor;   // 10 bytes from 0x2C
            private byte[] _colourTable;  // the image's table (its own or the file's global one)
            private int _tableBits;       // size field of that table
            private byte[] _data;         // LZW minimum code size and the data sub-blocks up to the terminator

            public static GifImageBlock Read(byte[] gif)
            {
                if (gif.Length < 13 || gif[0] != 'G' || gif[1] != 'I' || gif[2] != 'F')
                    throw new InvalidDataException("The GIF encoder gave no GIF data.");
                int pos = 13;
                byte[] global = null;
                int globalBits = 0;
                if ((gif[10] & 0x80) != 0)
                {
                    globalBits = gif[10] & 0x07;
                    int len = 3 << (globalBits + 1);
                    global = new byte[len];
                    Array.Copy(gif, pos, global, 0, len);
                    pos += len;
                }
                while (pos < gif.Length)
                {
                    byte b = gif[pos];
                    if (b == 0x21)
                    {
                        pos += 2;
                        pos = SkipSubBlocks(gif, pos);
                    }
                    else if (b == 0x2C)
                    {
                        var block = new GifImageBlock { _descriptor = new byte[10] };
                        Array.Copy(gif, pos, block._descriptor, 0, 10);
                        pos += 10;
                        byte flags = block._descriptor[9];
                        if ((flags & 0x80) != 0)
                        {
                            block._tableBits = flags & 0x07;
                            int len = 3 << (block._tableBits + 1);
                            block._colourTable = new byte[len];
                            Array.Copy(gif, pos, block._colourTable, 0, len);
                            pos += len;
                        }
                        else if (global != null)
                        {
                            block._colourTable = global;
                            block._tableBits = globalBits;
                        }
                        else throw new InvalidDataException("The encoded frame has no colour table.");
                        int start = pos;
                        pos = SkipSubBlocks(gif, pos + 1);
                        block._data = new byte[pos - start];
                        Array.Copy(gif, start, block._data, 0, block._data.Length);
                        return block;
                    }
                    else break;
                }
                throw new InvalidDataException("The encoded frame has no image.");
            }

            private static int SkipSubBlocks(byte[] gif, int pos)
            {
                while (pos < gif.Length)
                {
                    int len = gif[pos];
                    pos += 1 + len;
                    if (len == 0) break;
                }
                if (pos > gif.Length) throw new InvalidDataException("The encoded frame is cut short.");
                return pos;
            }

            // Written at the top left with its colour table as a local one.
            public void WriteTo(Stream s)
            {
                var d = (byte[])_descriptor.Clone();
                d[1] = d[2] = d[3] = d[4] = 0;
                d[9] = (byte)(0x80 | (d[9] & 0x40) | _tableBits);
                s.Write(d, 0, d.Length);
                s.Write(_colourTable, 0, _colourTable.Length);
                s.Write(_data, 0, _data.Length);
            }
        }
    }
}
