namespace LorlaRel.NDK.Units {
    public sealed partial class GisFileCADRG {
        /// <summary>
        /// The scan of SearchBuffer: the bytes searched, the step (1 forward, -1 backward) and the
        /// number of candidate offsets left.
        /// </summary>
        internal struct SearchState {
            internal byte[] Buffer;
            internal int Direction;
            internal int Remaining;
        }

        /// <summary>
        /// Orders two frame time stamps; times less than a millisecond apart are equal (0).
        /// </summary>
        internal static Elrevia.Vcl.TValueRelationship CompareDateTimes(
                                        Elrevia.Delphi.TDateTime _a,
                                        Elrevia.Delphi.TDateTime _b
                                       ) {
            if ( System.Math.Abs( _a.Value - _b.Value ) < 1.0 / 86400000.0 )
                return (Elrevia.Vcl.TValueRelationship) 0;
            return _a.Value < _b.Value ? Elrevia.Vcl.TValueRelationship.MinValue
                                       : Elrevia.Vcl.TValueRelationship.MaxValue;
        }
    }
}
