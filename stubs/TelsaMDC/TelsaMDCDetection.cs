// Stand-in for the native (mixed-mode) TelsaMDC.TelsaMDCDetection class that 008's wrapper calls:
// MDC1200 signalling decoding is outside code that can't be had here. GetMDC checks the file it is
// given and then refuses with an exception, which the wrapper reports as a failed detection.
// 026 reaches it only inside the date gate that its CProcess.DetectMdc keeps.
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace TelsaMDC
{
    public class TelsaMDCDetection
    {
        public unsafe void GetMDC(sbyte* fileName, sbyte* mdc)
        {
            var name = Marshal.PtrToStringAnsi((IntPtr)fileName);
            if (!File.Exists(name)) throw new FileNotFoundException("MDC: file not found", name);
            throw new NotSupportedException("MDC1200 decoding is not available in this stand-in");
        }
    }
}
