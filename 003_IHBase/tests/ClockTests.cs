/*
 * Checks period codes and clock conversions against a three-period definition with one five-minute
 * overtime. Clock strings are elapsed minutes and seconds without a separator, so 905 is 9:05. In
 * these tests, periods 1 to 3 are regulation, 11 and 12 are overtimes, 99 is the shootout and 0
 * marks input that can't be read.
 */
using IHBase;
using Xunit;

namespace IHBase.Tests
{
    public class ClockTests
    {
        /// <summary>
        /// With 1200-second periods and 300-second overtime, regulation ends at 60:00 and the first
        /// overtime ends at 65:00.
        /// </summary>
        private static GametimeDefinition Definition(bool unlimitedOvertime = false, bool gameWinningShots = false)
        {
            return new GametimeDefinition { PeriodLengthInSeconds = 1200, PeriodNum = 3, OvertimeLengthInSeconds = 300, HasOvertime = true, HasUnlimitedOvertime = unlimitedOvertime, HasGameWinningShots = gameWinningShots };
        }

        [Fact]
        public void CalculationHelperGivesPeriodCodes()
        {
            Assert.Equal(1, CalculationHelper.GetPeriodFromMMSS("905", Definition()));
            Assert.Equal(2, CalculationHelper.GetPeriodFromMMSS("2130", Definition()));
            // 60:00 itself already counts as overtime. Without unlimited overtime, later times
            // such as 90:00 stay in period 11.
            Assert.Equal(11, CalculationHelper.GetPeriodFromMMSS("6000", Definition()));
            Assert.Equal(11, CalculationHelper.GetPeriodFromMMSS("9000", Definition()));
            Assert.Equal(12, CalculationHelper.GetPeriodFromMMSS("6500", Definition(unlimitedOvertime: true)));
            Assert.Equal(11, CalculationHelper.GetPeriodFromMMSS("6459", Definition(gameWinningShots: true)));
            // With shootouts on, 64:59 is still overtime and 65:00 is period 99.
            Assert.Equal(99, CalculationHelper.GetPeriodFromMMSS("6500", Definition(gameWinningShots: true)));
            Assert.Equal(0, CalculationHelper.GetPeriodFromMMSS("12:30", Definition()));
            Assert.Equal(0, CalculationHelper.GetPeriodFromMMSS("123456", Definition()));
            Assert.True(CalculationHelper.IsAnInteger("42"));
            Assert.False(CalculationHelper.IsAnInteger("4x"));
        }

        [Fact]
        public void CountdownClockBecomesElapsedTime()
        {
            // With 5:00 left in period 2, the elapsed time is 20:00 plus 15:00, giving 35:00. With
            // 1:00 left in period 12, it is 65:00 plus 4:00, giving 69:00.
            Assert.Equal("3500", CalculationHelper.ConvertRelativeDowntimeToAbsoluteUptimeMMSS(5, 0, 2, Definition()));
            Assert.Equal("6900", CalculationHelper.ConvertRelativeDowntimeToAbsoluteUptimeMMSS(1, 0, 12, Definition()));
            Assert.Equal("6500", CalculationHelper.ConvertRelativeDowntimeToAbsoluteUptimeMMSS(0, 0, 99, Definition()));
            // Period 4 lies outside three periods and yields 0000.
            Assert.Equal("0000", CalculationHelper.ConvertRelativeDowntimeToAbsoluteUptimeMMSS(5, 0, 4, Definition()));
        }

        [Fact]
        public void GametimeDefinitionReadsClocks()
        {
            GametimeDefinition definition = Definition();
            Gametime fromText = definition.FromMMSS("4500");
            Assert.Equal(3, fromText.Period);
            Assert.Equal(2700, fromText.Seconds);
            Assert.Equal(11, definition.FromMMSS("6230").Period);
            // Read through the definition, 65:00 is period 99 even with shootouts off.
            Assert.Equal(99, definition.FromMMSS("6500").Period);

            Gametime fromNumbers = definition.FromMMSS(45, 0);
            Assert.Equal(3, fromNumbers.Period);
            Assert.Equal(2700, fromNumbers.Seconds);
            // Numeric minutes may exceed two digits, so 105:05 is 6305 seconds.
            Assert.Equal(105 * 60 + 5, definition.FromMMSS(105, 5).Seconds);
            // An explicit period overrides the one derived from the time.
            Assert.Equal(11, definition.FromMMSS(45, 0, 11).Period);

            Assert.Equal(2, definition.GetPeriodFromMMSS("2130"));
            Assert.Equal(0, definition.GetPeriodFromMMSS("abc"));
            Assert.Equal(1290, definition.GetAbsoluteSecondsFromMMSS("2130"));
        }
    }
}
