// Stand-in for Gigasoft ProEssentials (Gigasoft.ProEssentials.EventArg): the data hot spot event's arguments.
using System;

namespace Gigasoft.ProEssentials.EventArg
{
    public class DataHotSpotEventArgs : EventArgs
    {
        public DataHotSpotEventArgs(int subsetIndex, int pointIndex) { SubsetIndex = subsetIndex; PointIndex = pointIndex; }
        public int SubsetIndex { get; }
        public int PointIndex { get; }
    }
}

namespace Gigasoft.ProEssentials
{
    public delegate void DataHotSpotEventHandler(object sender, EventArg.DataHotSpotEventArgs e);
}
