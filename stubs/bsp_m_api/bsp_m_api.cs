// Stand-in for the bsp_m_api fax-modem library (T.30 fax reception from a recorded call into a
// TIFF). The fax modem isn't had here. Convert listens for the fax calling tone (CNG, 1100 Hz) and
// answer tone (CED, 2100 Hz) with the Goertzel filter: a call without them is "not a fax"
// (result 0, NumOfPage "0"); a call with them can't be decoded here and returns 1 with a message.
using System;

namespace bsp_m_api
{
    public class bsp_m_api
    {
        private readonly int options;
        private readonly string programFolder;

        public bsp_m_api(int options, string programFolder)
        {
            this.options = options;
            this.programFolder = programFolder;
        }

        public int Convert(string wavFile, string tifFile, ref string numOfPage, ref string protocol, ref string errorMessage)
        {
            short[] s;
            try
            {
                s = WaveFile.ReadFirstChannel(wavFile, out _);
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return 1;
            }
            int block = 400; // 50 ms at 8 kHz
            int toneBlocks = 0;
            for (int start = 0; start + block <= s.Length; start += block)
            {
                double e = 0;
                for (int i = 0; i < block; i++) e += (double)s[start + i] * s[start + i];
                if (e / block < 200.0 * 200.0) continue;
                double full = e * block / 2;
                if (Goertzel(s, start, block, 1100) > 0.6 * full || Goertzel(s, start, block, 2100) > 0.6 * full) toneBlocks++;
            }
            if (toneBlocks < 6)
            {
                numOfPage = "0";
                protocol = "";
                return 0;
            }
            errorMessage = "fax tones found, but fax page decoding is not available in this stand-in";
            return 1;
        }

        private static double Goertzel(short[] s, int start, int n, double freq)
        {
            double coeff = 2 * Math.Cos(2 * Math.PI * freq / 8000);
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
