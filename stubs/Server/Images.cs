// Stands for the image files of the company's image service and asset host: every product,
// carrier and grouper image is a PNG drawn from its name (so its MD5 is known before it is
// fetched), and the ticket logo is a BMP.
using System.IO.Compression;
using System.Security.Cryptography;
using System.Text;

namespace Server
{
    public static class Images
    {
        /// <summary>A 96x96 RGB PNG in two colours taken from the MD5 of the name, in diagonal bands.</summary>
        public static byte[] Png(string name)
        {
            const int size = 96;
            var hash = MD5.HashData(Encoding.UTF8.GetBytes(name));
            var raw = new byte[size * (1 + size * 3)];
            for (var y = 0; y < size; y++)
            {
                var row = y * (1 + size * 3);
                for (var x = 0; x < size; x++)
                {
                    var offset = (x + y) / 12 % 2 == 0 ? 0 : 3;
                    raw[row + 1 + x * 3] = hash[offset];
                    raw[row + 2 + x * 3] = hash[offset + 1];
                    raw[row + 3 + x * 3] = hash[offset + 2];
                }
            }
            var compressed = new MemoryStream();
            using (var zlib = new ZLibStream(compressed, CompressionLevel.Optimal, true))
            {
                zlib.Write(raw);
            }
            var png = new MemoryStream();
            png.Write(new byte[] { 0x89, 0x50, 0x4E, 0x47, 0x0D, 0x0A, 0x1A, 0x0A });
            var header = new byte[13];
            BigEndian(header, 0, size);
            BigEndian(header, 4, size);
            header[8] = 8;
            header[9] = 2;
            Chunk(png, "IHDR", header);
            Chunk(png, "IDAT", compressed.ToArray());
            Chunk(png, "IEND", new byte[0]);
            return png.ToArray();
        }

        /// <summary>A 384x96 24-bit BMP: white with a black frame and bars, as a receipt printer takes it.</summary>
        public static byte[] Logo()
        {
            const int width = 384, height = 96, headers = 54;
            var bmp = new byte[headers + width * height * 3];
            Encoding.ASCII.GetBytes("BM").CopyTo(bmp, 0);
            BitConverter.GetBytes(bmp.Length).CopyTo(bmp, 2);
            BitConverter.GetBytes(headers).CopyTo(bmp, 10);
            BitConverter.GetBytes(40).CopyTo(bmp, 14);
            BitConverter.GetBytes(width).CopyTo(bmp, 18);
            BitConverter.GetBytes(height).CopyTo(bmp, 22);
            BitConverter.GetBytes((short)1).CopyTo(bmp, 26);
            BitConverter.GetBytes((short)24).CopyTo(bmp, 28);
            BitConverter.GetBytes(width * height * 3).CopyTo(bmp, 34);
            for (var y = 0; y < height; y++)
            {
                for (var x = 0; x < width; x++)
                {
                    var frame = x < 4 || y < 4 || x >= width - 4 || y >= height - 4;
                    var bar = y >= 24 && y < 72 && x >= 24 && x < width - 24 && x / 16 % 2 == 0;
                    var value = frame || bar ? (byte)0 : (byte)255;
                    var index = headers + (y * width + x) * 3;
                    bmp[index] = bmp[index + 1] = bmp[index + 2] = value;
                }
            }
            return bmp;
        }

        static void BigEndian(byte[] buffer, int offset, int value)
        {
            buffer[offset] = (byte)(value >> 24);
            buffer[offset + 1] = (byte)(value >> 16);
            buffer[offset + 2] = (byte)(value >> 8);
            buffer[offset + 3] = (byte)value;
        }

        static void Chunk(Stream png, string type, byte[] data)
        {
            var length = new byte[4];
            BigEndian(length, 0, data.Length);
            png.Write(length);
            var typed = Encoding.ASCII.GetBytes(type).Concat(data).ToArray();
            png.Write(typed);
            var crc = new byte[4];
            BigEndian(crc, 0, (int)Crc32(typed));
            png.Write(crc);
        }

        static uint Crc32(byte[] data)
        {
            var crc = 0xFFFFFFFFu;
            foreach (var b in data)
            {
                crc ^= b;
                for (var k = 0; k < 8; k++) crc = (crc & 1) != 0 ? 0xEDB88320u ^ (crc >> 1) : crc >> 1;
            }
            return ~crc;
        }
    }
}
