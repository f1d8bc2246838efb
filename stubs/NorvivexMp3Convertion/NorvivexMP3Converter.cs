// Stand-in for the NorvivexMp3Convertion library; 026 uses only its format check (CheckFormatIsMono)
// and its three progress events. The check reads the wave header with NAudio.
using System;
using NAudio.Wave;

namespace NorvivexMp3Convertion
{
    public class NorvivexMP3Converter
    {
        public event EventHandler MP3CovertionStart;
        public event EventHandler MP3CovertionProgress;
        public event EventHandler MP3ConvertionEnd;

        /// <summary>True when the wave has one channel; on a read error strErr tells why and True is returned.</summary>
        public bool CheckFormatIsMono(string fileName, ref string strErr)
        {
            try
            {
                using (var reader = new WaveFileReader(fileName))
                    return reader.WaveFormat.Channels == 1;
            }
            catch (Exception ex)
            {
                strErr = ex.Message;
                return true;
            }
        }
    }
}
