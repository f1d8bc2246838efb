using System;

namespace TelsaMDCDetectionWrapper
{
	public class MdcDetectionWrapper
	{
		public string ErrorMessage;

		public unsafe bool GetMdc(string fileName, out string mdcStr)
		{
			try
			{
				var encoding = System.Text.Encoding.ASCII;
				// ASCII encoding turns non-ASCII characters into '?'.
				Byte[] encodedBytes = encoding.GetBytes(fileName + "\0");
				var detection = new TelsaMDC.TelsaMDCDetection();
				// Eight bytes always give 16 lowercase hex characters.
				var mdc = new Byte[8];
				// Pinning keeps both arrays at fixed addresses while native code uses the
				// pointers.
				fixed (Byte* pEncodedBytes = encodedBytes, pMdc = mdc)
				{
					var name = (SByte*)(pEncodedBytes);
					var writableMdc = (SByte*)(pMdc);
					detection.GetMDC(name, writableMdc);
				}
				mdcStr = ByteArrayToString(mdc);
				return true;
			}
			catch (Exception e)
			{
				ErrorMessage = e.Message;
				mdcStr = "";
				return false;
			}
		}

		public static string ByteArrayToString(byte[] ba)
		{
			// Two characters per byte, e.g. {0x0a, 0xff} gives "0aff".
			var hex = new System.Text.StringBuilder(ba.Length * 2);
			foreach (var b in ba)
				hex.AppendFormat("{0:x2}", b);
			return hex.ToString();
		}
	}
}
