namespace App.Drawing
{
	/// <summary>
	/// Pattern of an arc being drawn (App.Drawing.ArcDrawState.Pattern); nothing in this build reads
	/// or sets it, so it holds no member.
	/// </summary>
	internal class ArcDrawPattern
	{
	}
}
