// Stand-in for the outside g711audio library: ITU-T G.711 A-law -> 16-bit little-endian PCM.
namespace g711audio
{
    public static class ALawDecoder
    {
        public static short ALawToLinear(byte a)
        {
            a ^= 0x55;
            int t = (a & 0x0F) << 4;
            int seg = (a & 0x70) >> 4;
            switch (seg)
            {
                case 0: t += 8; break;
                case 1: t += 0x108; break;
                default: t += 0x108; t <<= seg - 1; break;
            }
            return (short)((a & 0x80) != 0 ? t : -t);
        }

        /// <summary>Decodes data into decoded (two bytes per sample, little endian).</summary>
        public static void ALawDecode(byte[] data, byte[] decoded)
        {
            int n = System.Math.Min(data.Length, decoded.Length / 2);
            for (int i = 0; i < n; i++)
            {
                short s = ALawToLinear(data[i]);
                decoded[2 * i] = (byte)(s & 0xFF);
                decoded[2 * i + 1] = (byte)((s >> 8) & 0xFF);
            }
        }
    }
}
