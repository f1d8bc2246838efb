// Stand-in for the ConvertToWav24Bit library: converts a wave file to PCM of the given sample size
// and rate (NAudio reads and writes; the managed converter in stubs/NAudioAcm resamples).
using System;
using System.IO;
using NAudio.Wave;

namespace ConvertToWav24Bit
{
    public class CConvertor
    {
        public enum TPcmType { pcm8 = 8, pcm16 = 16, pcm24 = 24 }

        /// <summary>Returns 0 on success, 1 when the input can't be read, 2 on a conversion error.</summary>
        public int ConverWavFormat(string inFile, string outFile, TPcmType type, int sampleRate)
        {
            if (!File.Exists(inFile)) return 1;
            try
            {
                using (var reader = new WaveFileReader(inFile))
                using (var pcm = new WaveFormatConversionStream(new WaveFormat(sampleRate, 16, reader.WaveFormat.Channels), reader))
                using (var writer = new WaveFileWriter(outFile, new WaveFormat(sampleRate, (int)type, reader.WaveFormat.Channels)))
                {
                    var buf = new byte[pcm.Length];
                    int n = pcm.Read(buf, 0, buf.Length);
                    for (int i = 0; i + 1 < n; i += 2)
                    {
                        float s = BitConverter.ToInt16(buf, i) / 32768f;
                        writer.WriteSample(s);
                    }
                }
                return 0;
            }
            catch (Exception)
            {
                return 2;
            }
        }
    }
}
