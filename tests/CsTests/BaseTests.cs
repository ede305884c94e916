using System;
using Midarel.St;
using Midarel.St.Util;
using Xunit;

namespace Midarel.Tests
{
    public class BaseTests
    {
        // The connection checks chain their rules: the first failing rule ends the chain, and
        // its value becomes the caller's exception.
        [Fact]
        public void ResultChainStopsAtFirstFailure()
        {
            var thirdRuleRan = false;
            Result<Unit, int> passing = Result.Pass();
            Result<Unit, InvalidOperationException> checkedResult = passing
                .AndThen(() => (Result<Unit, int>)Result.Fail(16))
                .AndThen(() => { thirdRuleRan = true; return (Result<Unit, int>)Result.Pass(); })
                .BindFail(max => (Result<Unit, InvalidOperationException>)Result.Fail(new InvalidOperationException(max.ToString())));

            Assert.False(thirdRuleRan);
            Assert.True(checkedResult.IsFail);
            Assert.Equal("16", checkedResult.Match(_ => "", ex => ex.Message));

            Result<double, double> pass = Result.NewPass<double, double>(3.5);
            Assert.Equal(3.5, pass.GetOr(0));
            Assert.Equal(0, pass.GetFailOr(0));
            Assert.True(passing.BindFail(max => (Result<Unit, string>)Result.Fail("x")).IsPass);
        }

        // Limits without a table entry come back as None; the spec checks then fall back to 0.
        [Fact]
        public void MaybeNoneFallsBack()
        {
            Maybe<Tuple<double, double>> none = Maybe.None;
            Assert.Equal(0, none.Map(t => t.Item1).GetOr(0));
            Assert.False(none.IsSome);
            Assert.Equal(5.0, Maybe.Some(Tuple.Create(5.0, 1.0)).Map(t => t.Item1).GetOr(0));
            Assert.False(Maybe.Some(1).Bind(_ => Maybe.Create((string)null)).IsSome);
            Assert.Equal(-1, Maybe.Create((int?)null).Match(v => v, () => -1));
            Assert.True(Result.Create((string)null).IsFail);
        }

        // System model names are combined from the first run of digits in a model name.
        [Fact]
        public void NumericRunsInModelNames()
        {
            Assert.Equal("123", StringUtils.ConsecutiveNumericChars("ab123c45"));
            Assert.Equal(string.Empty, StringUtils.ConsecutiveNumericChars("abc"));
            Assert.Equal(2, StringUtils.NumericCharIndex("ab123c45"));
            Assert.Equal(7, StringUtils.LastNumericCharIndex("ab123c45"));
            Assert.Equal(string.Empty, StringUtils.FormatValueOrEmpty("[{0}]", ""));
            Assert.Equal("[25.4]", StringUtils.FormatValueOrEmpty("[{0}]", "25.4"));
        }
    }
}
