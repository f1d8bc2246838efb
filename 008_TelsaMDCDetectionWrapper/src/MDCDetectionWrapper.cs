/*
 * Gets an 8-byte value from a native detection call for a file name and returns it as lowercase
 * hex, or records the exception message.
 */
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
				// The trailing "\0" null-terminates the name for the native pointer argument.
				Byte[] encodedBytes = System.Text.Encoding.ASCII.GetBytes(fileName + "\0");
				var detection = new TelsaMDC.TelsaMDCDetection();
				var mdc = new Byte[8];
				fixed (Byte* pEncodedBytes = encodedBytes, pMdc = mdc)
				{
					detection.GetMDC((SByte*)pEncodedBytes, (SByte*)pMdc);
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
			var hex = new System.Text.StringBuilder(ba.Length * 2);
			foreach (var b in ba)
				hex.AppendFormat("{0:x2}", b);
			return hex.ToString();
		}
	}
}
