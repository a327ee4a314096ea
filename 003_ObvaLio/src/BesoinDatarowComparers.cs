using System;
using System.Collections.Generic;
using System.Data;

namespace ObvaLio
{
    /// <summary>Orders the pieces of a need (rows with De/A dates) by their end "A", earliest first.</summary>
    public class BesoinDatarowComparerA : IComparer<DataRow>
    {
        public int Compare(DataRow x, DataRow y)
        {
            return ((DateTime)x["A"]).CompareTo((DateTime)y["A"]);
        }
    }

    /// <summary>Orders the pieces of a need (rows with De/A dates) by their start "De", earliest first.</summary>
    public class BesoinDatarowComparerDe : IComparer<DataRow>
    {
        public int Compare(DataRow x, DataRow y)
        {
            return ((DateTime)x["De"]).CompareTo((DateTime)y["De"]);
        }
    }
}
