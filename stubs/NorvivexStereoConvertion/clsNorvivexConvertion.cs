// Stand-in for the NorvivexStereoConvertion library: ConvertStereoToMono writes "<name>_mono.wav"
// beside the input (channels averaged, same encoding as PCM16) and returns its path, or "" with
// strErr set on failure. With bOverwrite an existing output file is replaced; otherwise it is kept and its path returned.
using System;
using System.IO;
using NAudio.Wave;

namespace NorvivexStereoConvertion
{
    public class clsNorvivexConvertion
    {
        public string ConvertStereoToMono(string fileName, ref string strErr, bool bOverwrite)
        {
            try
            {
                var outFile = Path.Combine(Path.GetDirectoryName(fileName), Path.GetFileNameWithoutExtension(fileName) + "_mono.wav");
                if (File.Exists(outFile) && !bOverwrite) return outFile;
                using (var reader = new WaveFileReader(fileName))
                using (var mono = new WaveFormatConversionStream(new WaveFormat(reader.WaveFormat.SampleRate, 16, 1), reader))
                    WaveFileWriter.CreateWaveFile(outFile, mono);
                return outFile;
            }
            catch (Exception ex)
            {
                strErr = ex.Message;
                return "";
            }
        }
    }
}
