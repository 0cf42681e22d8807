/*
 * Converts between elapsed-game-time clock strings and period numbers. Periods 1 to PeriodNum are
 * regulation, 11 and up are overtime, and 99 is the shootout. GetPeriodFromMMSS reads such a
 * string against a GametimeDefinition. ConvertRelativeDowntimeToAbsoluteUptimeMMSS produces that
 * string from a per-period countdown.
 */
using System;

namespace IHBase
{
    public static class CalculationHelper
    {
        public static int GetPeriodFromMMSS(string gametimeMMSS, GametimeDefinition gametimeDefinition)
        {
            int gtNumOut;
            int periodOut=0;

            // Text that int.TryParse rejects, including null, yields period 0.
            bool isOk = int.TryParse(gametimeMMSS, out gtNumOut);
            if (!isOk) return 0;

            // Padding makes "5" read as 00:05 and "130" as 01:30; a five-character string keeps
            // three minute digits.
            if (gametimeMMSS.Length==1) gametimeMMSS="000"+gametimeMMSS;
            if (gametimeMMSS.Length==2) gametimeMMSS = "00" + gametimeMMSS;
            if (gametimeMMSS.Length==3) gametimeMMSS = "0" + gametimeMMSS;

            int mm = 0;
            int ss=0;

            if (gametimeMMSS.Length > 5) return 0;
            if (gametimeMMSS.Length==5)
            {
                mm = Convert.ToInt32(gametimeMMSS.Substring(0,3));
                ss = Convert.ToInt32(gametimeMMSS.Substring(3,2));
            }
            else
            {
                mm = Convert.ToInt32(gametimeMMSS.Substring(0, 2));
                ss = Convert.ToInt32(gametimeMMSS.Substring(2, 2));
            }

            // Seconds digits are not range-checked, so "0199" gives 60 + 99 = 159.
            int totalSeconds = mm * 60 + ss;
            
            int totalSecondsRegular = gametimeDefinition.PeriodNum*gametimeDefinition.PeriodLengthInSeconds ;
            int totalSecondsMax = gametimeDefinition.HasGameWinningShots ? totalSecondsRegular + gametimeDefinition.OvertimeLengthInSeconds : 999999;
            
            if (totalSeconds < totalSecondsRegular)
            {
                // With 1200-second periods, "2530" is 1530 s and floor(1530/1200) + 1 gives period
                // 2.
                periodOut = (int)Math.Floor((decimal)totalSeconds / gametimeDefinition.PeriodLengthInSeconds)+1;
            }

            // With three 1200-second periods and 300 s of overtime, "6500" (3900 s) reaches the
            // cap and becomes 99.
            if (gametimeDefinition.HasGameWinningShots && !(totalSeconds < totalSecondsMax))
            {
                periodOut =  99;
            }

            // This runs after the shootout check, so unlimited overtime overrides 99. With 3600 s
            // of regulation and 300 s overtimes, 4000 s gives floor(400/300) + 11 = 12.
            if (totalSeconds >= totalSecondsRegular && gametimeDefinition.HasUnlimitedOvertime)
            {
                periodOut = (int)Math.Floor((decimal)(totalSeconds - totalSecondsRegular) / gametimeDefinition.OvertimeLengthInSeconds) + 11;
            }

            if (totalSeconds >= totalSecondsRegular && totalSeconds < totalSecondsMax && !gametimeDefinition.HasUnlimitedOvertime)
            {
                periodOut = 11;
            }



            return periodOut;
        }

        /// <summary>
        /// Turns the minutes and seconds left on a period's countdown into elapsed game time.
        /// Periods 1 to 3 use regulation length whatever PeriodNum is. Periods 11 to 98 add the
        /// whole overtimes before them. Period 99 lands at the end of one overtime. Any other
        /// period gives 0.
        /// </summary>
        public static string ConvertRelativeDowntimeToAbsoluteUptimeMMSS(int minutes, int seconds, int period, GametimeDefinition gtDefinition)
        {
            int tsec = 0;

            if (period <= 3)
                tsec = gtDefinition.PeriodLengthInSeconds - (minutes * 60 + seconds) + gtDefinition.PeriodLengthInSeconds * (period - 1);
            else if (period >= 11 && period <= 98)
                tsec = (gtDefinition.PeriodLengthInSeconds * gtDefinition.PeriodNum) + (period - 11) * gtDefinition.OvertimeLengthInSeconds + gtDefinition.OvertimeLengthInSeconds - (minutes * 60 + seconds);
            else if (period == 99)
                tsec = (gtDefinition.PeriodLengthInSeconds * gtDefinition.PeriodNum) + gtDefinition.OvertimeLengthInSeconds;


            // For period 2 with 5:00 left and 1200-second periods: 1200 - 300 + 1200 = 2100 s,
            // "3500". From 100 minutes on, the result has five characters.
            return String.Format("{0:00}{1:00}", (tsec / 60), (tsec % 60));
        }

        public static bool IsAnInteger(string data)
        {
            int temp = 0;
            return int.TryParse(data, out temp);
        }
    }
}
