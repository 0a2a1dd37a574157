namespace LorlaRel.NDK
{
	/// <summary>
	/// Constants of the kernel that its files name through Consts.
	/// </summary>
	internal static class Consts
	{
		public const string EMPTY_STRING = "";
	}
}
