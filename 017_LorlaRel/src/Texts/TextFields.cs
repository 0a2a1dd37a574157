/*
 * Groups five strings in one value type; each is null until assigned.
 */
using System.Runtime.InteropServices;

namespace Texts
{
	[StructLayout(LayoutKind.Auto)]
	internal struct TextFields
	{
		public string FirstText;

		public string SecondText;

		public string ThirdText;

		public string FourthText;

		public string FifthText;

		static TextFields()
		{
		}
	}
}
