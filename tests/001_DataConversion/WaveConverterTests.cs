using System;
using System.IO;
using System.Text;
using DataConversion;
using Xunit;

public class WaveConverterTests
{
    private static string Temp(string name) => Path.Combine(Path.GetTempPath(), "dataconv_" + Guid.NewGuid().ToString("N") + name);

    // A-law of a 1 kHz tone, standard 44-byte wave header.
    private static string AlawTone(int channels, double seconds)
    {
        var path = Temp(".wav");
        int n = (int)(8000 * seconds) * channels;
        var data = new byte[n];
        for (int i = 0; i < n; i++)
        {
            int frame = i / channels;
            double v = (i % channels == 0 ? 0.5 : 0.1) * Math.Sin(2 * Math.PI * 1000 * frame / 8000.0);
            data[i] = NAudio.Codecs.ALawEncoder.LinearToALawSample((short)(v * 32767));
        }
        using (var w = new BinaryWriter(File.Create(path)))
        {
            w.Write(Encoding.ASCII.GetBytes("RIFF")); w.Write(36 + n);
            w.Write(Encoding.ASCII.GetBytes("WAVEfmt ")); w.Write(16);
            w.Write((short)NAudio.Wave.WaveFormatEncoding.ALaw); w.Write((short)channels); w.Write(8000); w.Write(8000 * channels);
            w.Write((short)channels); w.Write((short)8);
            w.Write(Encoding.ASCII.GetBytes("data")); w.Write(n); w.Write(data);
        }
        return path;
    }

    [Fact]
    public void ConvertAlawToPcm16_DecodesEverySample()
    {
        var src = AlawTone(1, 1);
        var dst = Temp(".out");
        Assert.Equal(TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL, WaveConverter.ConvertAlawToPcm16(src, dst, 1));
        using (var r = new NAudio.Wave.WaveFileReader(dst))
        {
            Assert.Equal(16, r.WaveFormat.BitsPerSample);
            Assert.Equal(8000, r.SampleCount);
            var buf = new byte[r.Length];
            r.Read(buf, 0, buf.Length);
            // sample 2 of a 1 kHz tone at 8 kHz is the peak: 0.5 full scale
            Assert.InRange(BitConverter.ToInt16(buf, 4), 15500, 17000);
        }
    }

    [Fact]
    public void ConvertPcm16ToMp3_WritesMpegFrames()
    {
        var pcm = Temp(".out");
        WaveConverter.ConvertAlawToPcm16(AlawTone(1, 2), pcm, 1);
        var mp3 = Temp(".mp3");
        Assert.Equal(TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL, WaveConverter.ConvertPcm16ToMp3(pcm, mp3));
        var b = File.ReadAllBytes(mp3);
        Assert.True(b.Length > 1000);
        int i = b[0] == 'I' && b[1] == 'D' && b[2] == '3' ? 10 + ((b[6] << 21) | (b[7] << 14) | (b[8] << 7) | b[9]) : 0;
        Assert.Equal(0xFF, b[i]);
        Assert.Equal(0xE0, b[i + 1] & 0xE0);
    }

    [Fact]
    public void StereoToMono_Gives8kMono16Bit()
    {
        var mono = Temp("_mono.wav");
        Assert.Equal(TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL, WaveConverter.StereoToMono(AlawTone(2, 1), mono));
        using (var r = new NAudio.Wave.WaveFileReader(mono))
        {
            Assert.Equal(1, r.WaveFormat.Channels);
            Assert.Equal(16, r.WaveFormat.BitsPerSample);
            Assert.Equal(8000, r.SampleCount);
        }
    }

    [Fact]
    public void FixHeader_LeavesAStandardWaveFileAsItIs()
    {
        var src = AlawTone(1, 1);
        var before = File.ReadAllBytes(src);
        Assert.True(WaveConverter.FixHeader(src));
        Assert.Equal(before, File.ReadAllBytes(src));
    }

    [Fact]
    public void ConvertAlawToPcm16_ReportsAMissingInput()
    {
        Assert.Equal(TDataConversionDLLRetVal.ERROR_IN_CONVERSION, WaveConverter.ConvertAlawToPcm16(Temp("none.wav"), Temp(".out"), 1));
        Assert.False(string.IsNullOrEmpty(WaveConverter.ErrorMessage));
    }
}
