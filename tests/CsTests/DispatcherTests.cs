using System.Windows.Forms;
using org.talbetec.dispatching;
using Xunit;

public class DispatcherTests
{
    [Fact]
    public void Placeholder() { Assert.True(true); }
}
