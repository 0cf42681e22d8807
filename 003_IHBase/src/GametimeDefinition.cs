/*
 * Holds a game's clock rules and converts elapsed-time strings into Gametime values and period
 * numbers. The rules are period count and length, overtime length, and flags for overtime,
 * unlimited overtime and shootouts. FromMMSS does its own coarse period mapping. GetPeriodFromMMSS
 * hands off to CalculationHelper, which also pads short strings and honours the overtime flags.
 */
using System;

namespace IHBase
{
    [Serializable]
    public class GametimeDefinition
    {

        #region Properties
        public int PeriodLengthInSeconds { get; set; }
        public int PeriodNum { get; set; }
        public int OvertimeLengthInSeconds { get; set; }
        public Boolean HasOvertime { get; set; }
        public Boolean HasUnlimitedOvertime { get; set; }
        public Boolean HasGameWinningShots { get; set; }
        #endregion

        #region "Funktionen"

        /// <summary>
        /// The same Gametime as FromMMSS(string) for that clock; a given period replaces the
        /// computed one.
        /// </summary>
        public Gametime FromMMSS(int mm, int ss, int? period = null)
        {
            // Two-digit formatting widens to three digits from 100 minutes on, which the
            // five-character branch of the string overload reads back.
            Gametime gT = FromMMSS(String.Format("{0:00}{1:00}", mm, ss));
            if (period != null)
            {
                gT.Period = period;
            }
            return gT;
        }

        public Gametime FromMMSS(string mmss)
        {
            int mm = 0;
            int ss = 0;
            int? period;
            period = null;

            // Only four- or five-character strings are parsed. Any other length counts as 0
            // seconds, which falls in period 1 when PeriodNum is at least 1.
            if (mmss.Length == 4)
            {
                mm = Convert.ToInt32(mmss.Substring(0, 2));
                ss = Convert.ToInt32(mmss.Substring(2, 2));
            }

            if (mmss.Length == 5)
            {
                mm = Convert.ToInt32(mmss.Substring(0, 3));
                ss = Convert.ToInt32(mmss.Substring(3, 2));
            }

            int totalSeconds = (mm) * 60 + ss;
            // The division is on integers, so Math.Floor changes nothing. With 1200-second
            // periods, "2530" gives 1530 / 1200 = 1, period 2.
            double periodCalc = Math.Floor((double)(totalSeconds / PeriodLengthInSeconds)) + 1;
            if (periodCalc <= PeriodNum)
            {
                period = (int)periodCalc;
            }
            else
            {
                // With three 1200 s periods and 300 s of overtime, 3900 s is 99, while 3870 s and
                // 4000 s are 11.
                if (totalSeconds == PeriodLengthInSeconds * PeriodNum + OvertimeLengthInSeconds)
                {
                    period = 99;
                }
                else
                {
                    period = 11;
                }
            }

            return new Gametime(period, totalSeconds);
        }

        public int GetPeriodFromMMSS(string mmss)
        {
            return CalculationHelper.GetPeriodFromMMSS(mmss, this);
        }

        public int GetAbsoluteSecondsFromMMSS(string mmss)
        {
            // FromMMSS always sets Seconds, so reading Value cannot fail here.
            return FromMMSS(mmss).Seconds.Value;
        }
        #endregion
    }
}
