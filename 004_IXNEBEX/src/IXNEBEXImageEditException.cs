/*
 * Exception that only passes its description to Exception as the message.
 */
using System;

namespace IXNEBEX
{
	public class IXNEBEXImageEditException : Exception
	{
		public IXNEBEXImageEditException(string description) : base(description)
		{
		}
	}
}
