// Stand-in for the native DTMFDetection.dll (export _FileDTMFDetectionV1@20): a managed DTMF
// detector. It reads a PCM wave file (8 or 16 bit, first channel), runs the Goertzel filter on
// 25 ms blocks at the eight DTMF frequencies and reports each key press once, as the characters
// 0-9, *, #, A-D in the order heard. Returns 0 on success, 1 when the file can't be read.
using System;
using System.IO;
using System.Text;

namespace DTMFDetection
{
    public static class DTMFDetectionDll
    {
        private static readonly double[] Rows = { 697, 770, 852, 941 };
        private static readonly double[] Cols = { 1209, 1336, 1477, 1633 };
        private static readonly char[,] Keys =
        {
            { '1', '2', '3', 'A' }, { '4', '5', '6', 'B' }, { '7', '8', '9', 'C' }, { '*', '0', '#', 'D' }
        };

        public static int FileDTMFDetectionV1(object vtFileName, ref object vtDTMFs)
        {
            short[] samples;
            int rate;
            try
            {
                samples = WaveFile.ReadFirstChannel(Convert.ToString(vtFileName), out rate);
            }
            catch (Exception)
            {
                vtDTMFs = "";
                return 1;
            }
            vtDTMFs = Detect(samples, rate);
            return 0;
        }

        public static string Detect(short[] s, int rate)
        {
            int block = rate * 205 / 8000;
            var result = new StringBuilder();
            char last = '\0';
            char pending = '\0';
            int pendingCount = 0;
            for (int start = 0; start + block <= s.Length; start += block)
            {
                char k = DetectBlock(s, start, block, rate);
                if (k == pending) pendingCount++;
                else { pending = k; pendingCount = 1; }
                // A key counts once it is heard in two blocks running, and again only after a pause.
                if (pendingCount == 2)
                {
                    if (k != '\0' && k != last) result.Append(k);
                    last = k;
                }
            }
            return result.ToString();
        }

        private static char DetectBlock(short[] s, int start, int n, int rate)
        {
            double energy = 0;
            for (int i = 0; i < n; i++) energy += (double)s[start + i] * s[start + i];
            if (energy / n < 400.0 * 400.0 / 2) return '\0';
            var rp = new double[4];
            var cp = new double[4];
            for (int i = 0; i < 4; i++)
            {
                rp[i] = Goertzel(s, start, n, Rows[i], rate);
                cp[i] = Goertzel(s, start, n, Cols[i], rate);
            }
            int r = MaxIndex(rp), c = MaxIndex(cp);
            // Each tone must stand well above the other tones of its group.
            for (int i = 0; i < 4; i++)
            {
                if (i != r && rp[i] * 6 > rp[r]) return '\0';
                if (i != c && cp[i] * 6 > cp[c]) return '\0';
            }
            // Twist within 8 dB either way.
            if (rp[r] > cp[c] * 6.3 || cp[c] > rp[r] * 6.3) return '\0';
            // The two tones must carry most of the block's energy (power of a pure tone is energy * n / 2).
            if ((rp[r] + cp[c]) < 0.5 * energy * n / 2) return '\0';
            return Keys[r, c];
        }

        private static int MaxIndex(double[] v)
        {
            int m = 0;
            for (int i = 1; i < v.Length; i++) if (v[i] > v[m]) m = i;
            return m;
        }

        internal static double Goertzel(short[] s, int start, int n, double freq, int rate)
        {
            double coeff = 2 * Math.Cos(2 * Math.PI * freq / rate);
            double q1 = 0, q2 = 0;
            for (int i = 0; i < n; i++)
            {
                double q0 = coeff * q1 - q2 + s[start + i];
                q2 = q1;
                q1 = q0;
            }
            return q1 * q1 + q2 * q2 - q1 * q2 * coeff;
        }
    }
}
