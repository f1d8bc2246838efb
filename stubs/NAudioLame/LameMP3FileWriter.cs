// Stand-in for the NuGet package NAudio.Lame (not served here; its native LAME DLL is Windows-only).
// LameMP3FileWriter hands the 16-bit PCM written to it to Debian's `lame` encoder (package lame)
// through a process: the PCM goes to lame's standard input, and the MP3 from its standard output
// is written to the file here (so that the path goes through the runtime's own file handling);
// closing the writer waits for lame to finish the file.
using System;
using System.Diagnostics;
using System.IO;
using NAudio.Wave;

namespace NAudio.Lame
{
    public class LameMP3FileWriter : Stream
    {
        private Process lame;
        private Stream input;
        private long written;
        private FileStream output;
        private System.Threading.Thread copier;

        public LameMP3FileWriter(string outFileName, WaveFormat format, int bitRate)
        {
            if (format.Encoding != WaveFormatEncoding.Pcm || format.BitsPerSample != 16)
                throw new ArgumentException("Only 16-bit PCM input is supported");
            var args = string.Format(System.Globalization.CultureInfo.InvariantCulture,
                "--quiet -r -s {0} --bitwidth 16 --signed --little-endian -m {1} -b {2} - -",
                format.SampleRate / 1000.0, format.Channels == 1 ? "m" : "j", bitRate);
            var psi = new ProcessStartInfo("lame", args)
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                CreateNoWindow = true
            };
            output = new FileStream(outFileName, FileMode.Create, FileAccess.Write);
            lame = Process.Start(psi);
            input = lame.StandardInput.BaseStream;
            var mp3 = lame.StandardOutput.BaseStream;
            copier = new System.Threading.Thread(() => mp3.CopyTo(output)) { IsBackground = true };
            copier.Start();
        }

        public override void Write(byte[] buffer, int offset, int count)
        {
            input.Write(buffer, offset, count);
            written += count;
        }

        public override void Close()
        {
            if (lame != null)
            {
                input.Close();
                var err = lame.StandardError.ReadToEnd();
                lame.WaitForExit();
                copier.Join();
                output.Close();
                var code = lame.ExitCode;
                lame.Dispose();
                lame = null;
                if (code != 0) throw new IOException("lame failed (" + code + "): " + err);
            }
            base.Close();
        }

        public override bool CanRead => false;
        public override bool CanSeek => false;
        public override bool CanWrite => true;
        public override long Length => written;
        public override long Position { get => written; set => throw new NotSupportedException(); }
        public override void Flush() => input?.Flush();
        public override int Read(byte[] buffer, int offset, int count) => throw new NotSupportedException();
        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
        public override void SetLength(long value) => throw new NotSupportedException();
    }
}
