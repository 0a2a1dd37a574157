// The TIGER/Line file version that TigerFileReader.ParseVersion takes from a record's header,
// written from the readers that test it. The six versions run from the oldest to the newest;
// the layout names that the record readers use stand for the same ordinals: RT1
// (GisTigerExport.TigerLayer) reads the first three versions and ClassicLayout in the classic
// layout, the other two in the extended one; TigerRecord reads Legacy in its short layout and
// Standard/Extended in its full one; the DBF-style record (Records3) reads all six (ordinal < 6).
namespace CoreTypes
{
    internal enum ReadState2 : byte
    {
        /// <summary>Versions 10 to 11.</summary>
        pO3bSOZYb = 0,
        /// <summary>Versions 103 to 108.</summary>
        dKTnRYHSs = 1,
        /// <summary>Versions 203 to 205.</summary>
        jRKPVBd96 = 2,
        /// <summary>Versions 210 to 301 and 305 to 306.</summary>
        DO5dx2IJ8 = 3,
        /// <summary>Versions 302 to 303.</summary>
        LaSIek6WN = 4,
        /// <summary>Versions above 306.</summary>
        LaQK9mCxa = 5,

        ExtendedLayout = DO5dx2IJ8,
        ClassicLayout = LaSIek6WN,
        ExtendedLayoutAlt = LaQK9mCxa,

        Legacy = DO5dx2IJ8,
        Standard = LaSIek6WN,
        Extended = LaQK9mCxa
    }
}
