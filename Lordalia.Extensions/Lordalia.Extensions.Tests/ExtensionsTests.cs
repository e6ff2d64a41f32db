/*
 * Tests three extension methods. ToIntegerList drops the nulls of a list or an array. ToE3Array
 * moves values into a 1-based array whose slot 0 is null. AsCurrent makes a culture the thread's
 * current one until the returned object is disposed.
 */
using System.Globalization;
using System.Threading;
using Lordalia.Extensions;
using Xunit;

public class ExtensionsTests
{
    [Fact]
    public void ToIntegerList_SkipsNothing()
    {
        Assert.Equal(new[] { 3, 5 }, new System.Collections.Generic.List<object> { null, 3, null, 5 }.ToIntegerList());
        Assert.Equal(new[] { 7 }, ((System.Array)new object[] { null, 7 }).ToIntegerList());
    }

    [Fact]
    public void ToE3Array_StartsAtIndexOne()
    {
        Assert.Equal(new object[] { null, 7, 9 }, new[] { 7, 9 }.ToE3Array());
    }

    [Fact]
    public void AsCurrent_RestoresCultureOnDispose()
    {
        var before = Thread.CurrentThread.CurrentCulture;
        using (new CultureInfo("de-DE").AsCurrent())
        {
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentCulture.Name);
        }
        // Disposing the returned object puts back the culture that was current before.
        Assert.Equal(before, Thread.CurrentThread.CurrentCulture);
    }
}
