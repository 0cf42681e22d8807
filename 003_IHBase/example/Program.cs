/*
 * Builds a GametimeDefinition from the first three arguments, then for each further MM:SS argument
 * creates a home ShotAction with fixed player, shot type and coordinates, and prints the period
 * and second count the definition derives plus the shot's display string and distance to goal.
 */
using System;
using System.Linq;
using IHBase;

namespace IHBase.Example
{
    /// <summary>
    /// Usage: IHBase.Example.exe periodLengthSec periodCount overtimeLengthSec MMSS [MMSS ...]
    /// Prints, for each elapsed-time clock, its period and seconds and a home shot taken at it.
    /// </summary>
    public static class Program
    {
        public static void Main(string[] args)
        {
            // args[2] is parsed twice; an overtime length of 0 or less sets HasOvertime false.
            GametimeDefinition definition = new GametimeDefinition
            {
                PeriodLengthInSeconds = int.Parse(args[0]),
                PeriodNum = int.Parse(args[1]),
                OvertimeLengthInSeconds = int.Parse(args[2]),
                HasOvertime = int.Parse(args[2]) > 0
            };

            // With exactly three arguments nothing is printed.
            foreach (string mmss in args.Skip(3))
            {
                ShotAction shot = new ShotAction
                {
                    GametimeMMSS = mmss,
                    Period = definition.GetPeriodFromMMSS(mmss),
                    Team = TeamSide.HOME,
                    TeamShortname = "HOM",
                    HomeTeamPlaysFromLeftToRight = true,
                    PlayerNr = 9,
                    ShotType = ShotType.GKSAVE,
                    RinkXCoord = 500,
                    RinkYCoord = 120
                };
                Console.WriteLine("{0}: period {1}, {2} s | {3} | {4:0.0} yards to goal", mmss, shot.Period, definition.GetAbsoluteSecondsFromMMSS(mmss), shot.DisplayStringMMSS, shot.DistanceToGoal);
            }
        }
    }
}
