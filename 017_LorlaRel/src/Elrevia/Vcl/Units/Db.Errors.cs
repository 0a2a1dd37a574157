namespace Elrevia.Vcl.Units
{
	using System.ComponentModel;

	public sealed partial class Db
	{
		/// <summary>The error raised for a component given as an object (TGuidField passes a typed null).</summary>
		public static void DatabaseError(string AMessage, object Component)
		{
			DatabaseError(AMessage, Component as Component);
		}
	}
}
