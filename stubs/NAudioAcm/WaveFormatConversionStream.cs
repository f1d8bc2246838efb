// Stand-in for NAudio's WaveFormatConversionStream (package NAudio.WinMM), which converts through the
// Windows Audio Compression Manager (msacm32.dll) that this machine does not have. It does the same
// conversions in managed code for the formats this project asks for: A-law, mu-law, 8/16-bit PCM and
// IEEE float in; 16-bit PCM out at any rate and channel count (channels averaged or duplicated,
// rate changed by linear interpolation). The whole source is converted when the stream is made.
using System;
using System.IO;
using NAudio.Codecs;

namespace NAudio.Wave
{
    public class WaveFormatConversionStream : WaveStream
    {
        private readonly WaveFormat targetFormat;
        private readonly byte[] converted;
        private long position;

        public WaveFormatConversionStream(WaveFormat targetFormat, WaveStream sourceStream)
        {
            if (targetFormat.Encoding != WaveFormatEncoding.Pcm || targetFormat.BitsPerSample != 16)
                throw new ArgumentException("No converter for " + targetFormat);
            this.targetFormat = targetFormat;
            var resampled = Compression.ManagedAcm.Convert(sourceStream, targetFormat);
            converted = new byte[resampled.Length * 2];
            for (int i = 0; i < resampled.Length; i++)
            {
                var v = (int)Math.Round(resampled[i] * 32768.0);
                if (v > short.MaxValue) v = short.MaxValue;
                if (v < short.MinValue) v = short.MinValue;
                converted[2 * i] = (byte)(v & 0xff);
                converted[2 * i + 1] = (byte)((v >> 8) & 0xff);
            }
        }

        /// <summary>Source as 16-bit PCM with its own rate and channel count.</summary>
        public static WaveStream CreatePcmStream(WaveStream sourceStream)
        {
            var f = sourceStream.WaveFormat;
            if (f.Encoding == WaveFormatEncoding.Pcm && f.BitsPerSample == 16) return sourceStream;
            return new WaveFormatConversionStream(new WaveFormat(f.SampleRate, 16, f.Channels), sourceStream);
        }

        public override WaveFormat WaveFormat => targetFormat;
        public override long Length => converted.Length;
        public override long Position
        {
            get => position;
            set => position = Math.Max(0, Math.Min(value, converted.Length));
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            int n = (int)Math.Min(count, converted.Length - position);
            if (n <= 0) return 0;
            Buffer.BlockCopy(converted, (int)position, buffer, offset, n);
            position += n;
            return n;
        }
    }
}

namespace NAudio.Wave.Compression
{
    /// <summary>The managed conversion routines behind WaveFormatConversionStream.</summary>
    public static class ManagedAcm
    {
        /// <summary>Whole source as float samples in the target's channel count and rate.</summary>
        public static float[] Convert(WaveStream source, WaveFormat target)
        {
            var samples = ReadSamples(source);
            var mixed = MapChannels(samples, source.WaveFormat.Channels, target.Channels);
            return Resample(mixed, target.Channels, source.WaveFormat.SampleRate, target.SampleRate);
        }

        internal static float[] ReadSamples(WaveStream s)
        {
            var f = s.WaveFormat;
            var ms = new MemoryStream();
            var buf = new byte[16384];
            int n;
            while ((n = s.Read(buf, 0, buf.Length)) > 0) ms.Write(buf, 0, n);
            var raw = ms.ToArray();
            float[] r;
            switch (f.Encoding)
            {
                case WaveFormatEncoding.ALaw:
                    r = new float[raw.Length];
                    for (int i = 0; i < raw.Length; i++) r[i] = ALawDecoder.ALawToLinearSample(raw[i]) / 32768f;
                    return r;
                case WaveFormatEncoding.MuLaw:
                    r = new float[raw.Length];
                    for (int i = 0; i < raw.Length; i++) r[i] = MuLawDecoder.MuLawToLinearSample(raw[i]) / 32768f;
                    return r;
                case WaveFormatEncoding.Pcm:
                    if (f.BitsPerSample == 8)
                    {
                        r = new float[raw.Length];
                        for (int i = 0; i < raw.Length; i++) r[i] = (raw[i] - 128) / 128f;
                        return r;
                    }
                    if (f.BitsPerSample == 16)
                    {
                        r = new float[raw.Length / 2];
                        for (int i = 0; i < r.Length; i++) r[i] = BitConverter.ToInt16(raw, 2 * i) / 32768f;
                        return r;
                    }
                    break;
                case WaveFormatEncoding.IeeeFloat:
                    r = new float[raw.Length / 4];
                    for (int i = 0; i < r.Length; i++) r[i] = BitConverter.ToSingle(raw, 4 * i);
                    return r;
            }
            throw new ArgumentException("No converter for " + f);
        }

        internal static float[] MapChannels(float[] s, int from, int to)
        {
            if (from == to) return s;
            int frames = s.Length / from;
            var r = new float[frames * to];
            for (int i = 0; i < frames; i++)
            {
                float sum = 0;
                for (int c = 0; c < from; c++) sum += s[i * from + c];
                for (int c = 0; c < to; c++)
                    r[i * to + c] = (to == 1 || from == 1) ? (to == 1 ? sum / from : s[i * from]) : s[i * from + Math.Min(c, from - 1)];
            }
            return r;
        }

        internal static float[] Resample(float[] s, int channels, int fromRate, int toRate)
        {
            if (fromRate == toRate) return s;
            int frames = s.Length / channels;
            int outFrames = (int)((long)frames * toRate / fromRate);
            var r = new float[outFrames * channels];
            for (int i = 0; i < outFrames; i++)
            {
                double pos = (double)i * fromRate / toRate;
                int p = (int)pos;
                double frac = pos - p;
                for (int c = 0; c < channels; c++)
                {
                    float a = s[Math.Min(p, frames - 1) * channels + c];
                    float b = s[Math.Min(p + 1, frames - 1) * channels + c];
                    r[i * channels + c] = (float)(a + (b - a) * frac);
                }
            }
            return r;
        }

    }
}
