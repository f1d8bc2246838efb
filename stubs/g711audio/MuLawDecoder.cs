// Stand-in for the outside g711audio library: ITU-T G.711 mu-law -> 16-bit little-endian PCM,
// handed on to NAudio's decoder.
namespace g711audio
{
    public static class MuLawDecoder
    {
        /// <summary>Decodes data into decoded (two bytes per sample, little endian).</summary>
        public static void MuLawDecode(byte[] data, byte[] decoded)
        {
            int n = System.Math.Min(data.Length, decoded.Length / 2);
            for (int i = 0; i < n; i++)
            {
                short s = NAudio.Codecs.MuLawDecoder.MuLawToLinearSample(data[i]);
                decoded[2 * i] = (byte)(s & 0xFF);
                decoded[2 * i + 1] = (byte)((s >> 8) & 0xFF);
            }
        }
    }
}
