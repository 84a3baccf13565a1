using System;
using System.Threading;
using RenreBex.InstrumentedHttpModule;
using Xunit;

public class ExpiringUniqueStringCounterTests
{
    [Fact]
    public void CountsDistinctStringsAndResets()
    {
        ExpiringUniqueStringCounter counter = new ExpiringUniqueStringCounter(TimeSpan.FromMinutes(5));
        counter.Add("10.0.0.1");
        counter.Add("10.0.0.2");
        counter.Add("10.0.0.1");
        Assert.Equal(2, counter.Count);
        counter.Reset();
        Assert.Equal(0, counter.Count);
    }

    [Fact]
    public void ExpiresOnCountUnlessAddedAgain()
    {
        ExpiringUniqueStringCounter counter = new ExpiringUniqueStringCounter(TimeSpan.FromMilliseconds(300));
        counter.Add("old");
        counter.Add("refreshed");
        Thread.Sleep(200);
        counter.Add("refreshed");
        Thread.Sleep(200);
        Assert.Equal(1, counter.Count);
        Thread.Sleep(400);
        Assert.Equal(0, counter.Count);
    }
}
