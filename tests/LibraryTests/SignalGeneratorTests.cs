using System.Threading;
using IOLink_SignalGenerator;
using Xunit;

namespace LibraryTests
{
    public class SignalGeneratorTests
    {
        [Theory]
        [InlineData(SignalShape.Constant, 0.1, 5)]
        [InlineData(SignalShape.Sinusoidal, 0.0, 10)]
        [InlineData(SignalShape.Sinusoidal, 0.25, 5)]
        [InlineData(SignalShape.Sinusoidal, 0.5, 0)]
        [InlineData(SignalShape.TriangularWave, 0.25, 5)]
        [InlineData(SignalShape.TriangularWave, 0.5, 10)]
        [InlineData(SignalShape.TriangularWave, 0.75, 5)]
        [InlineData(SignalShape.SquareWave, 0.49, 10)]
        [InlineData(SignalShape.SquareWave, 0.5, 0)]
        public void CalculateValue_FollowsTheShape(SignalShape shape, double position, double expected)
        {
            var generator = new SignalGenerator { OutputShape = shape, Minimum = 0, Maximum = 10 };
            // With a range of 0 to 10, the sine gives 10, 5 and 0 at positions 0, 0.25 and 0.5.
            // The triangle rises to 10 at 0.5, and the square drops from 10 to 0 at 0.5. Values
            // are compared to 9 decimal places.
            Assert.Equal(expected, generator.CalculateValue(position), 9);
        }

        [Fact]
        public void Initialize_ConnectsTheMasterAndDevice()
        {
            var generator = new SignalGenerator { OutputShape = SignalShape.Constant, Minimum = 1, Maximum = 1, Frequency = 1 };
            generator.Initialize();
            // The device connection is awaited for up to about five seconds, in 100 ms steps.
            for (int i = 0; i < 50 && !generator.IsSlaveDeviceConnected; i++) Thread.Sleep(100);

            Assert.True(generator.IsRunning);
            Assert.True(generator.IsMasterConnected);
            Assert.True(generator.IsSlaveDeviceConnected);
            // Pauses the generator once the checks pass.
            generator.Pause();
        }
    }
}
