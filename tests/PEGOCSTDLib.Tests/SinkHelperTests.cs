using System;
using PEGOCSTDLib;
using Xunit;

public class SinkHelperTests
{
    // The control fires through the event interface; the sink hands the event, with the values
    // written back by reference, to the delegate that the caller attached.
    [Fact]
    public void FiredEventReachesAttachedDelegate()
    {
        var sink = (_DPegocStdEvents_SinkHelper)Activator.CreateInstance(typeof(_DPegocStdEvents_SinkHelper), true);
        int gotSubset = -1, gotPoint = -1;
        sink.m_DataHotSpotDelegate = (ref short doubleClick, ref int subset, ref int point) => { gotSubset = subset; gotPoint = point; point = 99; };
        _DPegocStdEvents events = sink;
        short dblClk = 1; int s = 2, p = 7;
        events.DataHotSpot(ref dblClk, ref s, ref p);
        Assert.Equal(2, gotSubset);
        Assert.Equal(7, gotPoint);
        Assert.Equal(99, p);
        // An event with no delegate attached is ignored.
        events.ZoomIn();
    }
}
