using Midarel.St.Util;
using Xunit;

namespace Midarel.Tests
{
    public class DoubleUtilsTests
    {
        // Capacity sums carry rounding error; a sum that equals its limit up to that error must pass the check.
        [Fact]
        public void RoundingErrorCountsAsEqual()
        {
            double sum = 0.1 + 0.2;
            Assert.True(DoubleUtils.NearlyGreaterOrEqual(0.3, sum));
            Assert.True(DoubleUtils.NearlyLessOrEqual(sum, 0.3));
            Assert.False(DoubleUtils.NearlyGreater(sum, 0.3));
            Assert.False(DoubleUtils.NearlyEqual(0.3, 0.31));
        }
    }
}
