namespace LorlaRel.NDK
{
    /// <summary>
    ///   Key names of the datum section of an ini file (read and written by TGIS_DatumList). The
    ///   first commit hides the kernel's own key texts; each key here is its constant's name, so
    ///   what the program writes it reads back.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDatums")]
    public static class TGIS_LangConsts
    {
        public const string Zi16ZY18A = nameof(Zi16ZY18A);
        public const string Et19SGQwH = nameof(Et19SGQwH);
        public const string y3TWfhBT3 = nameof(y3TWfhBT3);
        public const string BIH035u4b = nameof(BIH035u4b);
        public const string oBWZDnQpY = nameof(oBWZDnQpY);
        public const string WbE1Eg920 = nameof(WbE1Eg920);
        public const string JuoGk4jQr = nameof(JuoGk4jQr);
        public const string yJNXHEK91 = nameof(yJNXHEK91);
        public const string nuDoZBgML = nameof(nuDoZBgML);
        public const string yl3EJLVZ3 = nameof(yl3EJLVZ3);
        public const string FJlRvfDC3 = nameof(FJlRvfDC3);
        public const string sfB1wZUB0 = nameof(sfB1wZUB0);
        public const string FmdjVOQF1 = nameof(FmdjVOQF1);
        public const string T3FQPxJg1 = nameof(T3FQPxJg1);
        public const string oq5cJDJKX = nameof(oq5cJDJKX);
        public const string s4zLnvlfi = nameof(s4zLnvlfi);
    }
}
