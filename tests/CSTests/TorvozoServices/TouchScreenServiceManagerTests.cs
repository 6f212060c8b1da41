using Torvozo.Services;
using Xunit;

namespace CSTests.TorvozoServices
{
    // In the TraceHelper collection: the calls trace through TraceHelper, whose tests count its events.
    [Collection("TraceHelper")]
    public class TouchScreenServiceManagerTests
    {
        private class TouchScreenRight : TouchScreenService
        {
            private readonly bool _allowed;
            public TouchScreenRight(bool allowed) { _allowed = allowed; }
            public override ValidationView GetTouchScreenRight() { return new ValidationView(_allowed, _allowed ? "" : "no touch screen here"); }
        }

        /// <summary>The right holds when every provider that answers grants it; one refusal denies it.</summary>
        [Fact]
        public void OneRefusalDeniesTheTouchScreen()
        {
            var manager = TouchScreenServiceManager.MyInstance;
            manager.RegisteredServices.Clear();
            manager.RegisteredServices.AddRange(new ITouchScreenService[] { new TouchScreenService(), new TouchScreenRight(true) });
            Assert.True(manager.GetTouchScreenRight().Value);
            manager.RegisteredServices.Add(new TouchScreenRight(false));
            var right = manager.GetTouchScreenRight();
            Assert.False(right.Value);
            Assert.Contains("no touch screen here", right.Message);
        }
    }
}
