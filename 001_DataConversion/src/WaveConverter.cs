/*
 * Converts WAV audio files between A-law, 16-bit PCM, mono and MP3 with NAudio and LAME, and
 * checks or rebuilds A-law WAV headers by hand. The conversion methods each open a reader over the
 * input, wrap it in conversion streams and write the output in one pass, returning a status code
 * and storing any exception text in the shared ErrorMessage field. FixHeader first calls IsCorrect
 * and returns early if the header checks pass; otherwise it uses IsSterio to pick the channel
 * count and rewrites the file in place with a freshly built 63-byte header.
 */
using System;
using System.IO;
using System.Text;
using NAudio.Lame;
using NAudio.Wave;
using NAudio.Wave.Compression;

namespace DataConversion
{
    /// <summary>
    /// Status codes returned by the conversion methods; in this class only success and
    /// ERROR_IN_CONVERSION are produced.
    /// </summary>
    public enum TDataConversionDLLRetVal
    {
        CONVERSION_SUCCESSFULL,
        ERROR_IN_OPENING_INPUT_FILE,
        ERROR_IN_OPENING_OUTPUT_FILE,
        NO_CONVERTOR_FOUND,
        ERROR_IN_CONVERSION,
        INVALID_ARG
    }
    public enum TAudioType
    {
        WaveAlawType = 1,
        WavePcm16Type = 2,
        Mp3Type = 3
    }

    public static class WaveConverter
    {
        /// <summary>
        /// Shared by all methods and overwritten by the latest failure; a successful call leaves
        /// the previous message in place.
        /// </summary>
        public static string ErrorMessage;

        /// <summary>
        /// The target format is 8000 Hz, 16-bit, with the caller's channel count. CreateWaveFile
        /// drains the conversion stream, so the whole file is decoded during that call.
        /// </summary>
        public static TDataConversionDLLRetVal ConvertAlawToPcm16(string inputWavFile, string outputFile, int channels)
        {
            try
            {
                using (var reader = new WaveFileReader(inputWavFile))
                {
                    var pcmFormat = new WaveFormat(8000, 16, channels);
                    using (var pcmStream = new WaveFormatConversionStream(pcmFormat, reader))
                    {
                        WaveFileWriter.CreateWaveFile(outputFile, pcmStream);
                    }
                }
                return TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL;
            }
            catch(System.Exception ex)
            {
                ErrorMessage = ex.Message;
                return TDataConversionDLLRetVal.ERROR_IN_CONVERSION;
            }
        }

        /// <summary>
        /// The MP3 is encoded at 128 kbps with the input's own wave format, so the input must
        /// already be a format that LAME accepts.
        /// </summary>
        public static TDataConversionDLLRetVal ConvertPcm16ToMp3(string inputWavFile, string outputFile)
        {
            try
            {
                using (var reader = new WaveFileReader(inputWavFile))
                using (var writer = new LameMP3FileWriter(outputFile, reader.WaveFormat, 128))
                {
                    // CopyTo streams the raw sample bytes from the reader into the encoder until
                    // the reader reaches its end.
                    reader.CopyTo(writer);
                    writer.Close();
                }
                return TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL;
            }
            catch(System.Exception ex)
            {
                ErrorMessage = ex.Message;
                return TDataConversionDLLRetVal.ERROR_IN_CONVERSION;
            }
        }

        /// <summary>
        /// Decodes any codec to PCM, then resamples to 8000 Hz, 1 channel, 16-bit. The average byte
        /// rate 16000 is 8000 × 1 × 16 / 8, and block align 2 is one 16-bit sample.
        /// </summary>
        public static TDataConversionDLLRetVal StereoToMono(string inputWavFile, string outputFile)
        {
            try
            {
                using (var reader=new WaveFileReader(inputWavFile))
                {
                    var pcmStream = WaveFormatConversionStream.CreatePcmStream(reader);
                    // Gives the resampler block-aligned reads of the decoded PCM.
                    var blockAlignedStream = new BlockAlignReductionStream(pcmStream);
                    var format = WaveFormat.CreateCustomFormat(WaveFormatEncoding.Pcm, 8000, 1, 16000, 2, 16);
                    var convertedStream = new WaveFormatConversionStream(format, blockAlignedStream);

                    WaveFileWriter.CreateWaveFile(outputFile, convertedStream);
                    reader.Close();
                    convertedStream.Close();
                }
                return TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL;
            }
            catch (System.Exception ex)
            {
                ErrorMessage = ex.Message;
                return TDataConversionDLLRetVal.ERROR_IN_CONVERSION;
            }
        }

        /// <summary>
        /// Returns true without touching the file when IsCorrect accepts it. Otherwise it reads the
        /// file, rebuilds an A-law header and overwrites the file; any exception after the first
        /// read yields false.
        /// </summary>
        public static bool FixHeader(string fileName)
        {
            if (IsCorrect(fileName)) return true;

            var headerRead = new byte[0x3f];
            var fileRead = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            fileRead.Read(headerRead, 0, headerRead.Length);
            try
            {
                var fileCountSize = fileRead.Length - 8;
                var channelCount = 1;
                if (IsSterio(fileName)) channelCount = 2;
                // At 8 bits per sample and 8000 Hz: mono gives 8000 bytes/s and block align 1,
                // stereo gives 16000 and 2.
                var byterate = 64000 * channelCount / 8;
                var blockAlign = 8 * channelCount / 8;
                var dataSize = fileRead.Length - 58;
                var sampleLength = dataSize + 95;
                var datas = new byte[dataSize];
                // The payload is read from the current position, right after the 63 header bytes
                // consumed above.
                fileRead.Read(datas, 0, datas.Length);
                fileRead.Close();
                var headNew = new byte[0x3f];
                Buffer.BlockCopy(Encoding.UTF8.GetBytes("RIFF"), 0, headNew, 0, 4);
                // BitConverter on a long yields eight bytes; only the first four, the low 32 bits
                // on a little-endian machine, go into the RIFF size field.
                Buffer.BlockCopy(BitConverter.GetBytes(fileCountSize), 0, headNew, 4, 4);
                Buffer.BlockCopy(Encoding.UTF8.GetBytes("WAVE"), 0, headNew, 8, 4);
                Buffer.BlockCopy(Encoding.UTF8.GetBytes("fmt "), 0, headNew, 12, 4);
                // A format chunk of 18 bytes leaves room for the 2-byte extra-size field after
                // bits per sample.
                Buffer.BlockCopy(BitConverter.GetBytes(18), 0, headNew, 16, 4);
                Buffer.BlockCopy(BitConverter.GetBytes((short)WaveFormatEncoding.ALaw), 0, headNew, 20, 2);
                Buffer.BlockCopy(BitConverter.GetBytes(Convert.ToInt16(channelCount)), 0, headNew, 22, 2);
                Buffer.BlockCopy(BitConverter.GetBytes(8000), 0, headNew, 24, 4);
                Buffer.BlockCopy(BitConverter.GetBytes(byterate), 0, headNew, 28, 4);
                Buffer.BlockCopy(BitConverter.GetBytes(Convert.ToInt16(blockAlign)), 0, headNew, 32, 2);
                // Four bytes here set bits per sample to 8 at offset 34 and zero the extra-size
                // field at offset 36.
                Buffer.BlockCopy(BitConverter.GetBytes(0x08), 0, headNew, 34, 4);
                Buffer.BlockCopy(Encoding.UTF8.GetBytes("fact"), 0, headNew, 38, 4);
                Buffer.BlockCopy(BitConverter.GetBytes(4), 0, headNew, 42, 4);
                Buffer.BlockCopy(BitConverter.GetBytes(sampleLength), 0, headNew, 46, 4);
                Buffer.BlockCopy(Encoding.UTF8.GetBytes("data"), 0, headNew, 50, 4);
                Buffer.BlockCopy(BitConverter.GetBytes(dataSize), 0, headNew, 54, 4);
                Buffer.BlockCopy(Encoding.UTF8.GetBytes("NORVIVEX"), 0, headNew, 58, 5);
                // FileMode.Create truncates the original, so the new header and saved payload
                // replace the file entirely.
                var fw = new FileStream(fileName, FileMode.Create, FileAccess.Write);
                fw.Write(headNew, 0, headNew.Length);
                fw.Write(datas, 0, datas.Length);
                fw.Close();
                return true;
            }
            catch (Exception)
            {
                fileRead.Close();
                return false;
            }
        }       

        /// <summary>
        /// Parses the first 58 bytes as a RIFF/WAVE header with a fact chunk, but only three values
        /// decide the result. The tag must be "RIFF" in any case, the byte rate must equal rate ×
        /// bits × channels / 8 (8000 × 8 × 1 / 8 = 8000), and block align must equal bits ×
        /// channels / 8.
        /// </summary>
        public static bool IsCorrect(string fileName)
        {
            var bs = new byte[0x3a];
            var rd = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            rd.Read(bs, 0, bs.Length);
            rd.Close();
            var head = Encoding.UTF8.GetString(bs, 0, 4);
            var fileSize = BitConverter.ToInt32(bs, 4);
            var fileType = Encoding.UTF8.GetString(bs, 8, 4);
            var formatChunk = Encoding.UTF8.GetString(bs, 12, 4);
            var byteAfterFormat = BitConverter.ToInt32(bs, 16);
            var format = BitConverter.ToInt16(bs, 20);
            var channelCount = BitConverter.ToInt16(bs, 22);
            var sampleRate = BitConverter.ToInt32(bs, 24);
            var byterate = BitConverter.ToInt32(bs, 28);
            var blockAlign = BitConverter.ToInt16(bs, 32);
            var bitsPerSample = BitConverter.ToInt16(bs, 34);
            var factChunk = Encoding.UTF8.GetString(bs, 38, 4);
            var factChunkSize = BitConverter.ToInt32(bs, 42);
            var sampleLength = BitConverter.ToInt32(bs, 46);
            var data = Encoding.UTF8.GetString(bs, 50, 4);
            var dataSize = BitConverter.ToInt32(bs, 54);
            if (head.ToUpper() == "RIFF" && byterate == sampleRate*bitsPerSample* channelCount / 8 && blockAlign == bitsPerSample * channelCount / 8)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Skips the 58 header bytes and decodes the next 1009 bytes as UTF-8 text. It takes the
        /// characters after "CardName:" up to the first carriage return and reports stereo only
        /// when that text, uppercased, is "ET".
        /// </summary>
        private static bool IsSterio(string fileName)
        {
            var bs = new byte[0x3a];
            var rd = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            rd.Read(bs, 0, bs.Length);
            var textBlock = new byte[0x3F1];
            rd.Read(textBlock, 0, textBlock.Length);
            var textBlockStr = new string(Encoding.UTF8.GetChars(textBlock));
            var index = textBlockStr.IndexOf("CardName:");
            var textAfterTag = textBlockStr.Substring(index + 9, textBlockStr.Length - (index + 9));
            var cardName = string.Empty;
            if (!string.IsNullOrEmpty(textAfterTag))
            {
                for (var i = 0; textAfterTag[i] != '\r'; i++)
                {
                    cardName += textAfterTag[i];
                }
            }
            rd.Close();
            return cardName.ToUpper() == "ET";
        }
    }
}
