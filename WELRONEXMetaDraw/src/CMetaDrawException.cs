/*
 * Exception that stores an error code as HResult and exposes it through Code.
 */
using System;

namespace WELRONEX.MetaDraw
{
	public class CMetaDrawException : System.Exception
	{

		public CMetaDrawException(Int32 errCode, String msg)
			: base(msg)
		{
			// Zero high word: 5 becomes 0x80040005.
			if (((UInt16)(errCode >> 16)) == 0)
				errCode |= unchecked((Int32) 0x80040000);

			HResult = errCode;
		}

		public Int32 Code
		{
			get
			{
				return HResult;
			}
		}
	}//CMetaDrawException

}
