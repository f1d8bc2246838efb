// Part of the DTMF, FSK and fax-modem stand-ins (stubs/DTMFDetection, FSKDetection, bsp_m_api): reads the
// samples of a wave file for them.
using System;
using System.IO;
using System.Text;

internal static class WaveFile
{
    /// <summary>Samples of the first channel of a PCM (8/16-bit) or A-law wave file.</summary>
    public static short[] ReadFirstChannel(string fileName, out int rate)
    {
        var b = File.ReadAllBytes(fileName);
        if (b.Length < 12 || Encoding.ASCII.GetString(b, 0, 4) != "RIFF" || Encoding.ASCII.GetString(b, 8, 4) != "WAVE")
            throw new InvalidDataException("not a wave file");
        int pos = 12, format = 0, channels = 1, bits = 16;
        rate = 8000;
        while (pos + 8 <= b.Length)
        {
            var id = Encoding.ASCII.GetString(b, pos, 4);
            int size = BitConverter.ToInt32(b, pos + 4);
            if (id == "fmt ")
            {
                format = BitConverter.ToInt16(b, pos + 8);
                channels = BitConverter.ToInt16(b, pos + 10);
                rate = BitConverter.ToInt32(b, pos + 12);
                bits = BitConverter.ToInt16(b, pos + 22);
            }
            else if (id == "data")
            {
                int len = Math.Min(size < 0 ? int.MaxValue : size, b.Length - pos - 8);
                int bytes = bits / 8 * channels;
                var r = new short[len / bytes];
                for (int i = 0; i < r.Length; i++)
                {
                    int p = pos + 8 + i * bytes;
                    if (format == 6) r[i] = ALaw(b[p]);
                    else if (bits == 8) r[i] = (short)((b[p] - 128) << 8);
                    else if (bits == 16) r[i] = BitConverter.ToInt16(b, p);
                    else throw new InvalidDataException("unsupported sample size");
                }
                return r;
            }
            pos += 8 + size + (size & 1);
        }
        throw new InvalidDataException("no data chunk");
    }

    private static short ALaw(byte a)
    {
        a ^= 0x55;
        int t = (a & 0x0f) << 4;
        int seg = (a & 0x70) >> 4;
        if (seg == 0) t += 8;
        else if (seg == 1) t += 0x108;
        else { t += 0x108; t <<= seg - 1; }
        return (short)((a & 0x80) != 0 ? t : -t);
    }
}
