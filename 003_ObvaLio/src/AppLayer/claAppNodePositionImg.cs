/*
 * Holds an identifier and two coordinate values for a node image, each with a Gantt position and a
 * bitmap position; the constructor sets all of them to zero.
 */
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    public class claAppNodePositionImg
    {
        public struct coordinate
        {
            public int _XGantt;
            public int _YGantt;
            public int _XBitMop;
            public int _YBitMop;

            /// <summary>
            /// Sets all four positions to zero.
            /// </summary>
            public void Initialize() 
            {
                this._XGantt = 0;
                this._YGantt = 0;
                this._XBitMop = 0;
                this._YBitMop = 0;
            }
        }

        public coordinate BLPointe;
        public coordinate TRPointe;
        public int _ID;

        public claAppNodePositionImg()
        {
            BLPointe.Initialize();
            TRPointe.Initialize();
            this._ID = 0;
        }

    }

}
