// Stand-in for the outside g711audio library: ITU-T G.711 mu-law -> 16-bit little-endian PCM.
namespace g711audio
{
    public static class MuLawDecoder
    {
        public static short MuLawToLinear(byte u)
        {
            u = (byte)~u;
            int t = (((u & 0x0F) << 3) + 0x84) << ((u & 0x70) >> 4);
            return (short)((u & 0x80) != 0 ? 0x84 - t : t - 0x84);
        }

        /// <summary>Decodes data into decoded (two bytes per sample, little endian).</summary>
        public static void MuLawDecode(byte[] data, byte[] decoded)
        {
            int n = System.Math.Min(data.Length, decoded.Length / 2);
            for (int i = 0; i < n; i++)
            {
                short s = MuLawToLinear(data[i]);
                decoded[2 * i] = (byte)(s & 0xFF);
                decoded[2 * i + 1] = (byte)((s >> 8) & 0xFF);
            }
        }
    }
}
