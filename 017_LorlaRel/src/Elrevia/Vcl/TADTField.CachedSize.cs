namespace Elrevia.Vcl
{
    public partial class TADTField
    {
        /// <summary>The subfield count that GetSize counted last; zero until counted.</summary>
        internal int cachedSize;
    }
}
