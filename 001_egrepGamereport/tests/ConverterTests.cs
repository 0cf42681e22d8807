/*
 * Four xUnit facts: three build a CompleteGameReport in memory, call ToQuamedor and compare fields
 * of the service report; the fourth checks AffectedPerson's display text and Guid. Each fact
 * builds its own report, so they share no state.
 */
using System;
using e_grep.Gamereport;
using Xunit;

namespace e_grep.Gamereport.Tests
{
    public class ConverterTests
    {
        [Fact]
        public void LocalReportBecomesServiceReport()
        {
            CompleteGameReport local = new CompleteGameReport();
            local.gamedata.gameid = 4711;
            local.gamedata.currentGameTime = "20:00";
            local.HomeTeam.teamName = "Home Hawks";
            // calcStartTime stays at its -1 default, so the check below proves the conversion
            // keeps -1.
            local.penalties.Add(new clsPenalty { offender = 10, gametime = 100, penaltyLengthSeconds = 120, isHomeTeam = true });
            local.goals.Add(new clsGoal { goalnr = 1, gametime = 150 });
            // A long gametime, compared below with the int 300.
            local.gkChanges.Add(new clsGKchange { gametime = 300L, jerseyNrHome = 30 });
            local.ThreeStars.firstStarJerseyNr = 9;

            EvroRia.CompleteGameReport target = local.ToQuamedor();

            Assert.Equal(4711, target.gamedata.gameid);
            Assert.Equal("20:00", target.gamedata.currentGameTime);
            Assert.True(target.HomeTeam.isHomeTeam);
            Assert.False(target.AwayTeam.isHomeTeam);
            Assert.Equal("Home Hawks", target.HomeTeam.teamName);
            Assert.Equal(-1, target.penalties[0].calcStartTime);
            Assert.Equal(120, target.penalties[0].penaltyLengthSeconds);
            Assert.Equal(150, target.goals[0].gametime);
            Assert.Equal(300, target.gkChanges[0].gametime);
            Assert.Equal(9, target.ThreeStars.firstStarJerseyNr);
            // No action was added, so the service report's list must exist and be empty.
            Assert.Empty(target.actions);
        }

        [Fact]
        public void MissingValuesCollapseToDefaults()
        {
            CompleteGameReport local = new CompleteGameReport();
            // The first player sets none of the nullable ints and has the non-numeric alternative
            // jersey number "x".
            local.playersHome.Add(new clsSinglePlayer { isStartingPlayer = true, JerseyNumber = "17", AlternativeJerseyNumber = "x" });
            local.playersHome.Add(new clsSinglePlayer { playerid = 5, faceoffOpp = 3, shotsOnGoal = 2, LineupLine = 1, dateOfBirth = new DateTime(2001, 2, 3) });
            local.AwayTeam.teamid = 22;

            EvroRia.CompleteGameReport target = local.ToQuamedor();

            EvroRia.clsSinglePlayer unknown = target.playersHome[0];
            // Six nullable ints left null all arrive as 0.
            Assert.Equal(new[] { 0, 0, 0, 0, 0, 0 }, new[] { unknown.playerid, unknown.faceoffOpp, unknown.faceoffSuccess, unknown.LineupLine, unknown.shotsOnGoal, unknown.sogOnGameReport });
            Assert.Equal(0, target.gamedata.Attendance);
            Assert.Equal(DateTime.MinValue, unknown.dateOfBirth);
            Assert.Equal(1, unknown.isStartingPlayer);
            Assert.Equal(17, unknown.playerJerseyNr);
            Assert.Equal(0, unknown.playerAlternativeJerseyNr);

            EvroRia.clsSinglePlayer known = target.playersHome[1];
            // isStartingPlayer was never set here, so false arrives as 0.
            Assert.Equal(new[] { 5, 3, 2, 1, 0 }, new[] { known.playerid, known.faceoffOpp, known.shotsOnGoal, known.LineupLine, known.isStartingPlayer });
            Assert.Equal(new DateTime(2001, 2, 3), known.dateOfBirth);
            Assert.Equal("22", target.AwayTeam.teamid);
        }

        [Fact]
        public void ListsKeepTheirOrderAndMustExist()
        {
            CompleteGameReport local = new CompleteGameReport();
            for (int i = 1; i <= 3; i++)
            {
                // Ids are added as 3, 2, 1, descending, so a conversion that sorted by id would
                // fail the check below.
                local.actions.Add(new clsAction { id = 4 - i });
            }
            Assert.Equal(new[] { 3, 2, 1 }, local.ToQuamedor().actions.ConvertAll(a => a.id));

            // A null list makes the next conversion of the same report throw.
            local.puckPositions = null;
            Assert.Throws<ArgumentNullException>(() => local.ToQuamedor());
        }

        [Fact]
        public void AffectedPersonDisplayString()
        {
            AffectedPerson home = new AffectedPerson { Lastname = "Berg", Firstname = "Anna", Birthdate = new DateTime(1999, 4, 7), LicenseNumber = "L-17", IsHomeTeam = true };
            // The expected text is last name in capitals, first name, birth date as day.month.year
            // in brackets, license in brackets, then HEIM for the home side.
            Assert.Equal("BERG Anna [07.04.1999] [L-17] HEIM", home.DisplayString);
            home.IsHomeTeam = false;
            // Flipping IsHomeTeam on the same object changes the text, so DisplayString is not
            // fixed at construction; away ends in AUSW.
            Assert.EndsWith("[L-17] AUSW", home.DisplayString);
            // every person has an id of its own
            Assert.NotEqual(new AffectedPerson().Guid, home.Guid);
        }
    }
}
