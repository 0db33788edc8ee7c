using Control;
using Xunit;

namespace Motor.Tests
{
    public class ContolTests
    {
        [Fact]
        public void QueuedCallbacksRunWithTheExitValue()
        {
            var seen = new System.Collections.Concurrent.ConcurrentBag<object>();
            using (var done = new System.Threading.CountdownEvent(2))
            {
                Contol.AddToThreadPool(s => { seen.Add(s); done.Signal(); });
                Contol.AddToThreadPool(s => { seen.Add(s); done.Signal(); });
                Contol.RunningThreadPool(true);
                Assert.True(done.Wait(5000));
            }
            Assert.Equal(new object[] { true, true }, seen.ToArray());
        }
    }
}
