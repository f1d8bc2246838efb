// Stand-in for the native FSKDetection.dll (export _FileFSKDetectionV1@20): a managed FSK caller-ID
// decoder. It reads a PCM wave file, demodulates 1200-baud FSK (Bell 202 1200/2200 Hz, then V.23
// 1300/2100 Hz), frames the bytes (start bit, 8 data bits, stop bit), finds an SDMF (0x04) or MDMF
// (0x80) message whose checksum holds and returns its calling number. No message gives "".
// Returns 0 on success, 1 when the file can't be read.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace FSKDetection
{
    public static class FSKDetectionDll
    {
        public static int FileFSKDetectionV1(object vtFileName, ref object vtFSK)
        {
            short[] s;
            int rate;
            try
            {
                s = WaveFile.ReadFirstChannel(Convert.ToString(vtFileName), out rate);
            }
            catch (Exception)
            {
                vtFSK = "";
                return 1;
            }
            vtFSK = Decode(s, rate, 1200, 2200) ?? Decode(s, rate, 1300, 2100) ?? "";
            return 0;
        }

        private static string Decode(short[] s, int rate, double mark, double space)
        {
            var bytes = Demodulate(s, rate, mark, space);
            for (int i = 0; i + 2 < bytes.Count; i++)
            {
                int type = bytes[i];
                if (type != 0x04 && type != 0x80) continue;
                int len = bytes[i + 1];
                if (len == 0 || i + 2 + len >= bytes.Count) continue;
                int sum = 0;
                for (int k = i; k <= i + 2 + len; k++) sum += bytes[k];
                if ((sum & 0xff) != 0) continue;
                var data = bytes.GetRange(i + 2, len);
                if (type == 0x04)
                    return len > 8 ? Ascii(data.GetRange(8, len - 8)) : "";
                for (int p = 0; p + 1 < data.Count;)
                {
                    int pt = data[p], pl = data[p + 1];
                    if (p + 2 + pl > data.Count) break;
                    if (pt == 0x02) return Ascii(data.GetRange(p + 2, pl));
                    p += 2 + pl;
                }
                return "";
            }
            return null;
        }

        private static string Ascii(List<byte> b) => Encoding.ASCII.GetString(b.ToArray());

        private static List<byte> Demodulate(short[] s, int rate, double mark, double space)
        {
            int w = Math.Max(4, rate / 1200);
            int n = s.Length - w;
            var result = new List<byte>();
            if (n <= 0) return result;
            var bit = new bool[n];
            var on = new bool[n];
            double mc = 2 * Math.PI * mark / rate, sc = 2 * Math.PI * space / rate;
            for (int i = 0; i < n; i++)
            {
                double mr = 0, mi = 0, sr = 0, si = 0, e = 0;
                for (int k = 0; k < w; k++)
                {
                    double v = s[i + k];
                    mr += v * Math.Cos(mc * k); mi += v * Math.Sin(mc * k);
                    sr += v * Math.Cos(sc * k); si += v * Math.Sin(sc * k);
                    e += v * v;
                }
                double pm = mr * mr + mi * mi, ps = sr * sr + si * si;
                bit[i] = pm > ps;
                on[i] = e / w > 100.0 * 100.0 && (pm + ps) > 0.25 * e * w / 2;
            }
            double spb = (double)rate / 1200;
            int j = 1;
            while (j < n)
            {
                if (on[j] && bit[j - 1] && !bit[j])
                {
                    int mid = (int)(j + spb / 2);
                    int stop = (int)(j + spb * 9.5);
                    if (stop < n && !bit[mid] && bit[stop] && on[stop])
                    {
                        int v = 0;
                        for (int k = 0; k < 8; k++)
                            if (bit[(int)(j + spb * (k + 1.5))]) v |= 1 << k;
                        result.Add((byte)v);
                        j = stop;
                        continue;
                    }
                }
                j++;
            }
            return result;
        }
    }
}
