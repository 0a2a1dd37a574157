/*
 * Holds the outcome of a minimum-distance search between two islands: the smallest distance and,
 * for each island, an absolute index and a chain index. A new instance starts in a "nothing
 * recorded" state that the setters overwrite; the class does not check that the values agree with
 * each other.
 */
namespace RallaRia.RaldaLin.GIS.Spatial.GISBase.FieldBoundary
{
    class IslandsDistanceInfo
    {
        private double _distance; // minimum distance between islands
        private int _firstIslandIndex;  // first island absolute index
        private int _firstChainIndex;   // first island chain index with min distance
        private int _secondIslandIndex; // second island absolute index
        private int _secondChainIndex;  // second island chain index with min distance

        //Creates an instance of IslandsDistanceInfo class
        public IslandsDistanceInfo()
        {
            // MaxValue makes any finite distance smaller than the starting value, and -1 lies
            // outside every zero-based index, so it marks an island or chain as not yet set.
            _distance = double.MaxValue;
            _firstIslandIndex = -1;
            _firstChainIndex = -1;
            _secondIslandIndex = -1;
            _secondChainIndex = -1;
        }

        public double Distance
        {
            get
            {
                return _distance;
            }
            // Accepts any value, including negative or NaN, without touching the indices.
            set
            {
                _distance = value;
            }
        }

        public int FirstIslandIndex
        {
            get
            {
                return _firstIslandIndex;
            }
            set
            {
                _firstIslandIndex = value;
            }
        }

        public int FirstChainIndex
        {
            get
            {
                return _firstChainIndex;
            }
            set
            {
                _firstChainIndex = value;
            }
        }

        public int SecondIslandIndex
        {
            get
            {
                return _secondIslandIndex;
            }
            set
            {
                _secondIslandIndex = value;
            }
        }

        public int SecondChainIndex
        {
            get
            {
                return _secondChainIndex;
            }
            set
            {
                _secondChainIndex = value;
            }
        }

    }

}
