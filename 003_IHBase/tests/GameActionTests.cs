/*
 * Checks the display texts, shot distance and change reporting of game actions. The team and the
 * home direction decide the arrow and the player order, periods 12 and 99 print as OT and SO, and
 * a missing player adds INCOMPLETE. A real property change reaches both the listeners and the
 * report's pending changes.
 */
using System.Collections.Generic;
using IHBase;
using Xunit;

namespace IHBase.Tests
{
    public class GameActionTests
    {
        [Fact]
        public void ShotTexts()
        {
            // With Team unset and home playing left to right, the team's arrow points right.
            ShotAction shot = new ShotAction { GametimeMMSS = "2130", Period = 2, TeamShortname = "HOM", HomeTeamPlaysFromLeftToRight = true, PlayerNr = 9, ShotType = ShotType.GKSAVE };
            Assert.Equal("SHOT", shot.ActionType);
            Assert.Equal("SAVE", shot.ActionSubType);
            Assert.Equal("2130 SHOT SAVE  HOM> 9", shot.DisplayString);
            Assert.Equal("2 @2130  SHOT SAVE  HOM H> #9    ", shot.DisplayStringMMSS);

            // a blocked shot names both players, the left-to-right team's first
            ShotAction block = new ShotAction { Period = 12, TeamShortname = "AWY", Team = TeamSide.AWAY, HomeTeamPlaysFromLeftToRight = true, PlayerNr = 7, OpponentPlayerNr = 4, ShotType = ShotType.BLOCK };
            Assert.Equal("BLOCKED", block.ActionSubType);
            Assert.Equal("OT SHOT BLOCKED AWY H> #4 #7 ", block.DisplayStringPeriod);

            // No team, direction or player numbers are set, yet GOAL still shows as GOAL! after
            // the SO prefix.
            ShotAction noShooter = new ShotAction { Period = 99, ShotType = ShotType.GOAL };
            Assert.EndsWith("INCOMPLETE", noShooter.DisplayStringPeriod);
            Assert.StartsWith("SO SHOT GOAL!", noShooter.DisplayStringPeriod);
        }

        [Fact]
        public void FaceoffAndPenaltyTexts()
        {
            FaceoffAction faceoff = new FaceoffAction { Period = 1, TeamShortname = "HOM", HomeTeamPlaysFromLeftToRight = false, PlayerNr = 19 };
            Assert.Equal("FACEOFF", faceoff.ActionType);
            Assert.Equal("", faceoff.ActionSubType);
            // Home plays right to left here, so the missing opponent is the left-to-right team's
            // player. Its empty # slot comes before #19 and marks the faceoff INCOMPLETE.
            Assert.Equal("1  FACEOFF    HOM <H #  #19 INCOMPLETE", faceoff.DisplayStringPeriod);

            PenaltyAction delayed = new PenaltyAction { GametimeMMSS = "0512", Period = 1, TeamShortname = "AWY", PlayerNr = 22, DelayedCall = true };
            Assert.Equal("PENALTY", delayed.ActionType);
            Assert.Equal("DELAYED", delayed.ActionSubType);
            // With HomeTeamPlaysFromLeftToRight unset, the string shows <H. A penalty without
            // DelayedCall has an empty subtype.
            Assert.Equal("1 @0512  DELAYED P. AWY <H #22    ", delayed.DisplayStringMMSS);
            Assert.Equal("", new PenaltyAction().ActionSubType);
            Assert.Equal("UNDEFINED", new GameAction().ActionType);
        }

        [Theory]
        [InlineData(TeamSide.HOME, true, 500, 150, 6.0)]
        [InlineData(TeamSide.HOME, false, 100, 150, 6.0)]
        [InlineData(TeamSide.AWAY, false, 500, 150, 6.0)]
        [InlineData(TeamSide.AWAY, true, 100, 150, 6.0)]
        public void DistanceToTheGoalTheTeamAttacks(TeamSide team, bool homeLeftToRight, int x, int y, double yards)
        {
            GameAction shot = new ShotAction { Team = team, HomeTeamPlaysFromLeftToRight = homeLeftToRight, RinkXCoord = x, RinkYCoord = y };
            // Each case targets the goal the acting team attacks, so the mirrored x values give
            // the same distance, compared to six decimal places.
            Assert.Equal(yards, shot.DistanceToGoal.Value, 6);
        }

        [Fact]
        public void ChangesReachListenersAndTheReport()
        {
            IHGameReport report = new IHGameReport();
            ShotAction shot = new ShotAction { PlayerNr = 9 };
            report.AddAction(shot);
            List<string> heard = new List<string>();
            // The listener is attached after AddAction, so only the later change is heard.
            shot.PropertyChanged += (sender, e) => heard.Add(e.PropertyName);

            shot.PlayerNr = 10;
            Assert.Equal(new[] { "PlayerNr" }, heard);
            Assert.Single(report.PendingChanges);
            Assert.Same(shot, report.PendingChanges[0].Item1);
            Assert.Equal("PlayerNr", report.PendingChanges[0].Item2);

            // Setting the same value again raises no event and records nothing more.
            shot.PlayerNr = 10;
            Assert.Single(heard);
            Assert.Single(report.PendingChanges);
        }
    }
}
