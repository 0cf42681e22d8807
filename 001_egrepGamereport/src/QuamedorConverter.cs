/*
 * Converts a locally built game report into a new graph of EvroRia objects, one new target object
 * for each source object. The public extension method walks the report's parts. It hands each
 * single object or list element to the private overload that matches its static type. Each
 * overload creates a fresh target instance and assigns its fields from the source one by one. The
 * class keeps no state between calls and only reads from the source. Most fields pass through
 * unchanged: a few nullable values fall back to 0 or a default, one flag becomes 1 or 0, the team
 * id becomes a string and a goalkeeper change's game time is cast to int.
 */
using System;
using System.Linq;

namespace e_grep.Gamereport
{
    /// <summary>
    /// Static and without fields, so the extension can be called on any CompleteGameReport wherever
    /// the namespace e_grep.Gamereport is in scope.
    /// </summary>
    public static class QuamedorConverter
    {
        /// <summary>
        /// Extension entry point that builds the web service report from the local one. Each part
        /// is handed to the private ToQuamedor overload that matches its static type, so a new part
        /// needs its own overload here. Every list on source must be non-null, because
        /// Enumerable.Select throws ArgumentNullException on a null source. An empty list simply
        /// becomes an empty target list. The single objects gamedata, AwayTeam, HomeTeam, signature
        /// and ThreeStars are dereferenced inside their converters, so a null one throws
        /// NullReferenceException.
        /// </summary>
        public static EvroRia.CompleteGameReport ToQuamedor(this CompleteGameReport source)
        {
            // Created first and filled property by property. If any converter below throws, the
            // exception leaves the method and this partly filled object is never returned.
            EvroRia.CompleteGameReport target = new EvroRia.CompleteGameReport();

            // Resolves to the clsGamedata overload rather than back into this extension, because
            // overload resolution picks the private method whose parameter type matches
            // source.gamedata.
            target.gamedata = ToQuamedor(source.gamedata);
            // ToList runs the Select at once, so conversion errors surface inside this call and
            // the target gets its own new list. Adding or removing source actions afterwards
            // leaves it untouched. Element order is kept, e.g. actions [a0, a1, a2] become [t0,
            // t1, t2].
            target.actions = source.actions.Select(a => ToQuamedor(a)).ToList();
            // Away and home go through the same team overload. Which side a team is on comes only
            // from the property it is stored in here, plus the team's own isHomeTeam value copied
            // inside.
            target.AwayTeam = ToQuamedor(source.AwayTeam);
            target.HomeTeam = ToQuamedor(source.HomeTeam);
            // Officials keep their source order; duplicates are neither merged nor dropped.
            target.gameOfficials = source.gameOfficials.Select(go => ToQuamedor(go)).ToList();
            // Away and home rosters stay in separate lists and each player is converted on its
            // own. Nothing checks that a player's isHomeTeam agrees with the list holding it.
            target.playersAway = source.playersAway.Select(p => ToQuamedor(p)).ToList();
            target.playersHome = source.playersHome.Select(p => ToQuamedor(p)).ToList();
            // Entries keep their list order; each one's gwsShotOrder value is copied, not
            // renumbered from its position in the list.
            target.gameWinningShots = source.gameWinningShots.Select(p => ToQuamedor(p)).ToList();
            // Each goalkeeper change passes through the overload that casts its gametime to int.
            target.gkChanges = source.gkChanges.Select(gk => ToQuamedor(gk)).ToList();
            // Goals and penalties each carry a playByPlayActionID copied as a plain value. It
            // keeps pointing at the right action only because the action overload copies id
            // unchanged as well.
            target.goals = source.goals.Select(goal => ToQuamedor(goal)).ToList();
            target.penalties = source.penalties.Select(penalty => ToQuamedor(penalty)).ToList();
            target.puckPositions = source.puckPositions.Select(pp => ToQuamedor(pp)).ToList();
            // Converted as a single object, so a null signature block throws rather than becoming
            // null in the target.
            target.signature = ToQuamedor(source.signature);
            target.ThreeStars = ToQuamedor(source.ThreeStars);

            // The nine list properties on the returned object are new List instances built above,
            // not the source's lists.
            return target;
        }

        /// <summary>
        /// Copies the six fields of one game-winning-shot entry. goalie and player are passed
        /// through as stored, with no lookup in the rosters.
        /// </summary>
        private static EvroRia.clsGameWinningShot ToQuamedor(clsGameWinningShot p)
        {
            EvroRia.clsGameWinningShot obj = new EvroRia.clsGameWinningShot();
            obj.goalie = p.goalie;
            obj.gwsShotOrder = p.gwsShotOrder;
            obj.hasScored = p.hasScored;
            obj.id = p.id;
            obj.isHomeTeam = p.isHomeTeam;
            obj.player = p.player;
            return obj;
        }

        /// <summary>
        /// Copies the three star picks. Each pick is identified only by a jersey number plus a
        /// home/away flag, so the pairs must stay matched, e.g. firstStarJerseyNr 17 with
        /// firstStarIsHomeTeam false refers to away number 17.
        /// </summary>
        private static EvroRia.clsThreeStars ToQuamedor(clsThreeStars threeStars)
        {
            EvroRia.clsThreeStars stars = new EvroRia.clsThreeStars();
            stars.firstStarIsHomeTeam = threeStars.firstStarIsHomeTeam;
            stars.firstStarJerseyNr = threeStars.firstStarJerseyNr;
            stars.secondStarIsHomeTeam = threeStars.secondStarIsHomeTeam;
            stars.secondStarJerseyNr = threeStars.secondStarJerseyNr;
            stars.thirdStarIsHomeTeam = threeStars.thirdStarIsHomeTeam;
            stars.thirdStarJerseyNr = threeStars.thirdStarJerseyNr;
            return stars;
        }

        /// <summary>
        /// Copies data and the four signature fields of the block; none of them is validated or
        /// transformed here.
        /// </summary>
        private static EvroRia.clsSignatureBlock ToQuamedor(clsSignatureBlock signature)
        {
            EvroRia.clsSignatureBlock sig = new EvroRia.clsSignatureBlock();
            sig.data = signature.data;
            sig.signatureGoffA = signature.signatureGoffA;
            sig.signatureGoffB = signature.signatureGoffB;
            sig.signatureRef1 = signature.signatureRef1;
            sig.signatureRef2 = signature.signatureRef2;
            return sig;
        }

        /// <summary>
        /// Copies one zone interval. timeBeginMS and timeEndMS pass through as given, so an
        /// interval whose end comes before its begin is neither rejected nor swapped.
        /// </summary>
        private static EvroRia.clsPuckPosition ToQuamedor(clsPuckPosition pp)
        {
            EvroRia.clsPuckPosition obj = new EvroRia.clsPuckPosition();

            obj.exitZone = pp.exitZone;
            obj.homeTeamPlayedLeft = pp.homeTeamPlayedLeft;
            obj.id = pp.id;
            obj.timeBeginMS = pp.timeBeginMS;
            obj.timeEndMS = pp.timeEndMS;
            obj.zone = pp.zone;
            return obj;
        }

        /// <summary>
        /// Copies every penalty field one to one, including the already-counted and coincidental
        /// flags and the calculated start and end values. They arrive with whatever state the
        /// source held; nothing is recalculated here.
        /// </summary>
        private static EvroRia.clsPenalty ToQuamedor(clsPenalty penalty)
        {
            EvroRia.clsPenalty obj = new EvroRia.clsPenalty();
            obj.alreadyCountedDown = penalty.alreadyCountedDown;
            obj.alreadyCountedUp = penalty.alreadyCountedUp;
            obj.calcEndTime = penalty.calcEndTime;
            obj.calcStartTime = penalty.calcStartTime;
            obj.endtime = penalty.endtime;
            obj.gametime = penalty.gametime;
            obj.hasBeenAdded = penalty.hasBeenAdded;
            obj.id = penalty.id;
            obj.influencesGS = penalty.influencesGS;
            obj.isCoincidentalDown = penalty.isCoincidentalDown;
            obj.isCoincidentalUp = penalty.isCoincidentalUp;
            obj.isHomeTeam = penalty.isHomeTeam;
            obj.isSearchSource = penalty.isSearchSource;
            obj.kombiTyp = penalty.kombiTyp;
            obj.offender = penalty.offender;
            obj.partNr = penalty.partNr;
            obj.penaltyLengthSeconds = penalty.penaltyLengthSeconds;
            obj.penaltyType = penalty.penaltyType;
            obj.pim = penalty.pim;
            obj.playByPlayActionID = penalty.playByPlayActionID;
            obj.servedBy = penalty.servedBy;
            obj.starttime = penalty.starttime;
            obj.stufe = penalty.stufe;
            obj.timestamp = penalty.timestamp;
            return obj;
        }

        /// <summary>
        /// Copies goal details field by field. The np1 to np6 and pp1 to pp6 values map to the
        /// target slots with the same numbers, so their order is kept exactly.
        /// </summary>
        private static EvroRia.clsGoal ToQuamedor(clsGoal goal)
        {
            EvroRia.clsGoal obj = new EvroRia.clsGoal();

            obj.assist2By = goal.assist2By;
            obj.assistBy = goal.assistBy;
            obj.timestamp = goal.timestamp;
            obj.extra1 = goal.extra1;
            obj.extra2 = goal.extra2;
            obj.gameStrength = goal.gameStrength;
            obj.gametime = goal.gametime;
            obj.GoalNetAreaAsForward = goal.GoalNetAreaAsForward;
            obj.goalnr = goal.goalnr;
            obj.id = goal.id;
            obj.isEmptyNet = goal.isEmptyNet;
            obj.isGTG = goal.isGTG;
            obj.isGWG = goal.isGWG;
            obj.isOwnGoal = goal.isOwnGoal;
            obj.isPShot = goal.isPShot;
            // newScore is taken as stored; it is not derived from goalnr or from the other goals
            // in the list.
            obj.newScore = goal.newScore;
            obj.np1 = goal.np1;
            obj.np2 = goal.np2;
            obj.np3 = goal.np3;
            obj.np4 = goal.np4;
            obj.np5 = goal.np5;
            obj.np6 = goal.np6;
            obj.playByPlayActionID = goal.playByPlayActionID;
            obj.pp1 = goal.pp1;
            obj.pp2 = goal.pp2;
            obj.pp3 = goal.pp3;
            obj.pp4 = goal.pp4;
            obj.pp5 = goal.pp5;
            obj.pp6 = goal.pp6;
            obj.scoredBy = goal.scoredBy;
            obj.scoredByHomeTeam = goal.scoredByHomeTeam;
            obj.scoringDistance = goal.scoringDistance;
            obj.scoringZoneSeenFromGK = goal.scoringZoneSeenFromGK;
            obj.shottype = goal.shottype;
            return obj;
        }

        /// <summary>
        /// Copies match-level data. Every field passes through unchanged except Attendance.
        /// </summary>
        private static EvroRia.clsGamedata ToQuamedor(clsGamedata gamedata)
        {
            EvroRia.clsGamedata gd = new EvroRia.clsGamedata();

            // A null attendance becomes 0 in the target, so an unknown attendance and a recorded
            // attendance of zero both arrive as 0.
            gd.Attendance = gamedata.Attendance ?? 0;
            gd.comment = gamedata.comment;
            gd.createdBy = gamedata.createdBy;
            // Both the numeric current game time and its text form are copied. Nothing here keeps
            // the two consistent with each other.
            gd.currentGameTime = gamedata.currentGameTime;
            gd.currentGameTimeAsText = gamedata.currentGameTimeAsText;
            gd.currentPeriod = gamedata.currentPeriod;
            gd.divisionID = gamedata.divisionID;
            gd.eventName = gamedata.eventName;
            gd.gameEndPeriod = gamedata.gameEndPeriod;
            gd.gameEndTimeSeconds = gamedata.gameEndTimeSeconds;
            gd.gameid = gamedata.gameid;
            gd.gamename = gamedata.gamename;
            gd.gameTieingGoalPlayerIDAway = gamedata.gameTieingGoalPlayerIDAway;
            gd.gameTieingGoalPlayerIDHome = gamedata.gameTieingGoalPlayerIDHome;
            gd.gameWinningGoalPlayerIDAway = gamedata.gameWinningGoalPlayerIDAway;
            gd.gameWinningGoalPlayerIDHome = gamedata.gameWinningGoalPlayerIDHome;
            gd.hasGWS = gamedata.hasGWS;
            gd.lastActionGameTimeAsMMSS = gamedata.lastActionGameTimeAsMMSS;
            gd.overtimeLengthSec = gamedata.overtimeLengthSec;
            gd.overtimeNum = gamedata.overtimeNum;
            gd.periodLengthSec = gamedata.periodLengthSec;
            gd.periodNum = gamedata.periodNum;
            // Field dimensions are stored on the game data and again on every action; each copy is
            // taken separately from its own source.
            gd.PLAYFIELD_LONGSIDE_METERS = gamedata.PLAYFIELD_LONGSIDE_METERS;
            gd.PLAYFIELD_SHORTSIDE_METERS = gamedata.PLAYFIELD_SHORTSIDE_METERS;
            // Real start and end times for periods, overtime and shots are copied without checking
            // that each start comes before its end.
            gd.RealEnd1 = gamedata.RealEnd1;
            gd.RealEnd2 = gamedata.RealEnd2;
            gd.RealEnd3 = gamedata.RealEnd3;
            gd.RealEnd4 = gamedata.RealEnd4;
            gd.RealEndGWS = gamedata.RealEndGWS;
            gd.RealEndOT = gamedata.RealEndOT;
            gd.RealGameEnd = gamedata.RealGameEnd;
            gd.RealGameStart = gamedata.RealGameStart;
            gd.RealStart1 = gamedata.RealStart1;
            gd.RealStart2 = gamedata.RealStart2;
            gd.RealStart3 = gamedata.RealStart3;
            gd.RealStart4 = gamedata.RealStart4;
            gd.RealStartGWS = gamedata.RealStartGWS;
            gd.RealStartOT = gamedata.RealStartOT;
            gd.ScheduledGameStart = gamedata.ScheduledGameStart;
            gd.venueID = gamedata.venueID;
            gd.venueNameOnGR = gamedata.venueNameOnGR;

            return gd;
        }

        /// <summary>
        /// Copies one play-by-play action, including the coordinates xp and yp and the field
        /// dimensions stored with it. Coordinates are not rescaled, so they keep whatever units and
        /// side orientation the source used, together with aPlayedLeft.
        /// </summary>
        private static EvroRia.clsAction ToQuamedor(clsAction action)
        {
            EvroRia.clsAction a = new EvroRia.clsAction();
            a.actiontype = action.actiontype;
            a.aPlayedLeft = action.aPlayedLeft;
            a.currentScore = action.currentScore;
            a.gametimeMS = action.gametimeMS;
            a.GoalNetAreaAsForward = action.GoalNetAreaAsForward;
            a.hasVideo = action.hasVideo;
            a.id = action.id;
            a.playeridAway = action.playeridAway;
            a.playeridHome = action.playeridHome;
            a.PLAYFIELD_LONGSIDE_METERS = action.PLAYFIELD_LONGSIDE_METERS;
            a.PLAYFIELD_SHORTSIDE_METERS = action.PLAYFIELD_SHORTSIDE_METERS;
            a.shottype = action.shottype;
            a.subtype = action.subtype;
            a.team = action.team;
            a.withError = action.withError;
            a.xp = action.xp;
            a.yp = action.yp;

            return a;
        }

        /// <summary>
        /// Copies team statistics and colors. All per-period counters pass straight through; only
        /// the team id changes type.
        /// </summary>
        private static EvroRia.clsTeam ToQuamedor(clsTeam team)
        {
            EvroRia.clsTeam t = new EvroRia.clsTeam();

            // Background and foreground colors arrive as separate red, green and blue components
            // and are copied component by component.
            t.colorBGblue = team.colorBGblue;
            t.colorBGgreen = team.colorBGgreen;
            t.colorBGred = team.colorBGred;
            t.colorFGblue = team.colorFGblue;
            t.colorFGgreen = team.colorFGgreen;
            t.colorFGred = team.colorFGred;
            t.divisionID = team.divisionID;
            t.durationSinceLastShotOnGoalSek = team.durationSinceLastShotOnGoalSek;
            t.FaceoffOppDefZone = team.FaceoffOppDefZone;
            t.FaceoffOppNeutralZone = team.FaceoffOppNeutralZone;
            t.FaceoffOppOffZone = team.FaceoffOppOffZone;
            t.FaceoffOppTotal = team.FaceoffOppTotal;
            t.FaceoffSuccessDefZone = team.FaceoffSuccessDefZone;
            t.FaceoffSuccessNeutralZone = team.FaceoffSuccessNeutralZone;
            t.FaceoffSuccessOffZone = team.FaceoffSuccessOffZone;
            t.FaceoffSuccessTotal = team.FaceoffSuccessTotal;
            t.goalsgws = team.goalsgws;
            t.goalsPer1 = team.goalsPer1;
            t.goalsPer2 = team.goalsPer2;
            t.goalsPer3 = team.goalsPer3;
            t.goalsPer4 = team.goalsPer4;
            t.goalsPerOVT = team.goalsPerOVT;
            t.icingsCommitted = team.icingsCommitted;
            t.isHomeTeam = team.isHomeTeam;
            t.offsidesCommitted = team.offsidesCommitted;
            t.PIMPer1 = team.PIMPer1;
            t.PIMPer2 = team.PIMPer2;
            t.PIMPer3 = team.PIMPer3;
            t.PIMPer4 = team.PIMPer4;
            t.PIMPerOVT = team.PIMPerOVT;
            t.PowerPlayOpp = team.PowerPlayOpp;
            t.PowerplaySuccess = team.PowerplaySuccess;
            t.ShorthandedOpp = team.ShorthandedOpp;
            t.ShorthandedSuccess = team.ShorthandedSuccess;
            t.shotsOnGoalGWS = team.shotsOnGoalGWS;
            // The CSV string is copied as text; it is not parsed or checked here.
            t.shotsOnGoalInLast20MinutesCSV = team.shotsOnGoalInLast20MinutesCSV;
            t.shotsOnGoalPer1 = team.shotsOnGoalPer1;
            t.shotsOnGoalPer2 = team.shotsOnGoalPer2;
            t.shotsOnGoalPer3 = team.shotsOnGoalPer3;
            t.shotsOnGoalPer4 = team.shotsOnGoalPer4;
            t.shotsOnGoalPerOVT = team.shotsOnGoalPerOVT;
            // The target holds the id as text produced by ToString, e.g. a numeric id 42 becomes
            // the string 42.
            t.teamid = team.teamid.ToString();
            t.teamName = team.teamName;
            t.teamNameInternational = team.teamNameInternational;
            t.teamSeasonId = team.teamSeasonId;
            t.teamShortName = team.teamShortName;
            t.timeInDefensiveZoneInMilliSec = team.timeInDefensiveZoneInMilliSec;
            t.timeInNeutralZoneInMilliSec = team.timeInNeutralZoneInMilliSec;
            t.timeInOffensiveZoneInMilliSec = team.timeInOffensiveZoneInMilliSec;
            t.timeLeading = team.timeLeading;
            t.TimeNotScored = team.TimeNotScored;
            t.TimeNotScoredSeason = team.TimeNotScoredSeason;
            t.TimeOnPowerplay = team.TimeOnPowerplay;
            t.TimeOnPowerplaySeason = team.TimeOnPowerplaySeason;
            t.timeoutTakenAt = team.timeoutTakenAt;
            t.timeTied = team.timeTied;
            t.TimeTillPowerplaySuccessAvg = team.TimeTillPowerplaySuccessAvg;
            t.timeTrailing = team.timeTrailing;
            return t;
        }

        /// <summary>
        /// Copies one player's personal data and statistics. Most values pass through, but several
        /// nullable counters and the id fall back to 0 or a default date, and the two jersey
        /// numbers are read from the integer-valued JerseyNumberInt and AlternativeJerseyNumberInt
        /// properties.
        /// </summary>
        private static EvroRia.clsSinglePlayer ToQuamedor(clsSinglePlayer player)
        {
            EvroRia.clsSinglePlayer p = new EvroRia.clsSinglePlayer();

            // A null playerid becomes 0, so every player without an id arrives with the same id 0.
            p.playerid = player.playerid ?? 0;
            // The target's jersey fields have different names from the source properties they are
            // read from; this line and the next are the only places that pairing is made.
            p.playerJerseyNr = player.JerseyNumberInt;
            p.playerAlternativeJerseyNr = player.AlternativeJerseyNumberInt;
            p.academicTitle = player.academicTitle;
            p.addressCity = player.addressCity;
            p.addressNationID = player.addressNationID;
            p.addressStreet = player.addressStreet;
            p.addressZipcode = player.addressZipcode;
            p.assignmentEndDate = player.assignmentEndDate;
            p.assignmentStartDate = player.assignmentStartDate;
            p.assists = player.assists;
            p.AssistsScoredAllPlayoffs = player.AssistsScoredAllPlayoffs;
            p.AssistsScoredAllSeasons = player.AssistsScoredAllSeasons;
            p.AssistsScoredThisFIN = player.AssistsScoredThisFIN;
            p.AssistsScoredThisPlayoff = player.AssistsScoredThisPlayoff;
            p.AssistsScoredThisQF = player.AssistsScoredThisQF;
            p.AssistsScoredThisRegularSeason = player.AssistsScoredThisRegularSeason;
            p.AssistsScoredThisSeason = player.AssistsScoredThisSeason;
            p.AssistsScoredThisSF = player.AssistsScoredThisSF;
            p.averageScoringDistance = player.averageScoringDistance;
            p.captain = player.captain;
            p.college = player.college;
            // A null birth date becomes default(DateTime), which equals DateTime.MinValue, instead
            // of staying empty.
            p.dateOfBirth = player.dateOfBirth ?? new DateTime();
            p.document1Exists = player.document1Exists;
            p.document2Exists = player.document2Exists;
            p.emailAddress = player.emailAddress;
            p.extra1 = player.extra1;
            p.extra2 = player.extra2;
            // Null faceoff totals become 0, while the per-zone faceoff values below are copied as
            // they are.
            p.faceoffOpp = player.faceoffOpp ?? 0;
            p.faceoffOppDefensiveZone = player.faceoffOppDefensiveZone;
            p.faceoffOppNeutralZone = player.faceoffOppNeutralZone;
            p.faceoffOppOffensiveZone = player.faceoffOppOffensiveZone;
            p.faceoffSuccess = player.faceoffSuccess ?? 0;
            p.faceoffSucDefensiveZone = player.faceoffSucDefensiveZone;
            p.faceoffSucNeutralZone = player.faceoffSucNeutralZone;
            p.faceoffSucOffensiveZone = player.faceoffSucOffensiveZone;
            p.federationPointValue = player.federationPointValue;
            p.firstName = player.firstName;
            p.gameLicenseID = player.gameLicenseID;
            p.gameLicenseType = player.gameLicenseType;
            p.gameOfficialID = player.gameOfficialID;
            p.gamesLost = player.gamesLost;
            p.gamesPlayed = player.gamesPlayed;
            p.GamesPlayedAllPlayoffs = player.GamesPlayedAllPlayoffs;
            p.GamesPlayedAllSeasons = player.GamesPlayedAllSeasons;
            p.GamesPlayedThisFIN = player.GamesPlayedThisFIN;
            p.GamesPlayedThisPlayoff = player.GamesPlayedThisPlayoff;
            p.GamesPlayedThisQF = player.GamesPlayedThisQF;
            p.GamesPlayedThisRegularSeason = player.GamesPlayedThisRegularSeason;
            p.GamesPlayedThisSeason = player.GamesPlayedThisSeason;
            p.GamesPlayedThisSF = player.GamesPlayedThisSF;
            p.gamesTied = player.gamesTied;
            p.gamesWon = player.gamesWon;
            p.gender = player.gender;
            p.giveAways = player.giveAways;
            p.giveawaysDefensiveZone = player.giveawaysDefensiveZone;
            p.giveawaysNeutralZone = player.giveawaysNeutralZone;
            p.giveawaysOffensiveZone = player.giveawaysOffensiveZone;
            p.goalAgainstAverage = player.goalAgainstAverage;
            p.goalsAgainst = player.goalsAgainst;
            p.goalsReceivedNetArea1 = player.goalsReceivedNetArea1;
            p.goalsReceivedNetArea2 = player.goalsReceivedNetArea2;
            p.goalsReceivedNetArea3 = player.goalsReceivedNetArea3;
            p.goalsReceivedNetArea4 = player.goalsReceivedNetArea4;
            p.goalsReceivedNetArea5 = player.goalsReceivedNetArea5;
            p.goalsReceivedNetArea6 = player.goalsReceivedNetArea6;
            p.goalsReceivedNetArea7 = player.goalsReceivedNetArea7;
            p.goalsReceivedNetArea8 = player.goalsReceivedNetArea8;
            p.goalsReceivedNetArea9 = player.goalsReceivedNetArea9;
            p.goalsReceivedRinkZone0 = player.goalsReceivedRinkZone0;
            p.goalsReceivedRinkZone1 = player.goalsReceivedRinkZone1;
            p.goalsReceivedRinkZone2 = player.goalsReceivedRinkZone2;
            p.goalsReceivedRinkZone3 = player.goalsReceivedRinkZone3;
            p.goalsReceivedRinkZone4 = player.goalsReceivedRinkZone4;
            p.goalsReceivedRinkZone5 = player.goalsReceivedRinkZone5;
            p.goalsReceivedRinkZone6 = player.goalsReceivedRinkZone6;
            p.goalsReceivedRinkZone7 = player.goalsReceivedRinkZone7;
            p.goalsReceivedRinkZone8 = player.goalsReceivedRinkZone8;
            p.goalsReceivedRinkZone9 = player.goalsReceivedRinkZone9;
            p.goalsScored = player.goalsScored;
            p.GoalsScoredAllPlayoffs = player.GoalsScoredAllPlayoffs;
            p.GoalsScoredAllSeasons = player.GoalsScoredAllSeasons;
            p.goalsScoredNetArea1 = player.goalsScoredNetArea1;
            p.goalsScoredNetArea2 = player.goalsScoredNetArea2;
            p.goalsScoredNetArea3 = player.goalsScoredNetArea3;
            p.goalsScoredNetArea4 = player.goalsScoredNetArea4;
            p.goalsScoredNetArea5 = player.goalsScoredNetArea5;
            p.goalsScoredNetArea6 = player.goalsScoredNetArea6;
            p.goalsScoredNetArea7 = player.goalsScoredNetArea7;
            p.goalsScoredNetArea8 = player.goalsScoredNetArea8;
            p.goalsScoredNetArea9 = player.goalsScoredNetArea9;
            p.goalsScoredOnPowerPlay = player.goalsScoredOnPowerPlay;
            p.goalsScoredRinkZone0 = player.goalsScoredRinkZone0;
            p.goalsScoredRinkZone1 = player.goalsScoredRinkZone1;
            p.goalsScoredRinkZone2 = player.goalsScoredRinkZone2;
            p.goalsScoredRinkZone3 = player.goalsScoredRinkZone3;
            p.goalsScoredRinkZone4 = player.goalsScoredRinkZone4;
            p.goalsScoredRinkZone5 = player.goalsScoredRinkZone5;
            p.goalsScoredRinkZone6 = player.goalsScoredRinkZone6;
            p.goalsScoredRinkZone7 = player.goalsScoredRinkZone7;
            p.goalsScoredRinkZone8 = player.goalsScoredRinkZone8;
            p.goalsScoredRinkZone9 = player.goalsScoredRinkZone9;
            p.goalsScoredSlap = player.goalsScoredSlap;
            p.goalsScoredSnap = player.goalsScoredSnap;
            p.GoalsScoredThisFIN = player.GoalsScoredThisFIN;
            p.GoalsScoredThisPlayoff = player.GoalsScoredThisPlayoff;
            p.GoalsScoredThisQF = player.GoalsScoredThisQF;
            p.GoalsScoredThisRegularSeason = player.GoalsScoredThisRegularSeason;
            p.GoalsScoredThisSeason = player.GoalsScoredThisSeason;
            p.GoalsScoredThisSF = player.GoalsScoredThisSF;
            p.goalsScoredTipped = player.goalsScoredTipped;
            p.goalsScoredWhileShortHanded = player.goalsScoredWhileShortHanded;
            p.goalsScoredWrist = player.goalsScoredWrist;
            p.height = player.height;
            p.hitsClean = player.hitsClean;
            p.hitsPenalty = player.hitsPenalty;
            p.hitsTaken = player.hitsTaken;
            p.isHomeTeam = player.isHomeTeam;
            // The boolean flag becomes an integer: true gives 1, false gives 0.
            p.isStartingPlayer = player.isStartingPlayer ? 1 : 0;
            p.isTeamBestAssistScorer = player.isTeamBestAssistScorer;
            p.isTeamBestBadBoy = player.isTeamBestBadBoy;
            p.isTeamBestGoalScorer = player.isTeamBestGoalScorer;
            p.isTeamBestPointScorer = player.isTeamBestPointScorer;
            p.isTransferCard = player.isTransferCard;
            p.jobDescription = player.jobDescription;
            p.lastchange = player.lastchange;
            p.lastName = player.lastName;
            // A null lineup line becomes 0.
            p.LineupLine = player.LineupLine ?? 0;
            p.numberOfPenalties = player.numberOfPenalties;
            p.organiceLightPlayerID = player.organiceLightPlayerID;
            p.penaltiesGAMI = player.penaltiesGAMI;
            p.penaltiesMAJOR = player.penaltiesMAJOR;
            p.penaltiesMATCH = player.penaltiesMATCH;
            p.penaltiesMINOR = player.penaltiesMINOR;
            p.penaltiesMISC = player.penaltiesMISC;
            p.penaltyMinutes = player.penaltyMinutes;
            p.phoneNumber = player.phoneNumber;
            p.PIMAllPlayoffs = player.PIMAllPlayoffs;
            p.PIMAllSeasons = player.PIMAllSeasons;
            p.PIMThisFIN = player.PIMThisFIN;
            p.PIMThisPlayoff = player.PIMThisPlayoff;
            p.PIMThisQF = player.PIMThisQF;
            p.PIMThisRegularSeason = player.PIMThisRegularSeason;
            p.PIMThisSeason = player.PIMThisSeason;
            p.PIMThisSF = player.PIMThisSF;
            p.playedAsGK = player.playedAsGK;
            p.playedAsPrimaryGK = player.playedAsPrimaryGK;
            p.playerdata = player.playerdata;
            p.playerNationOlympic1 = player.playerNationOlympic1;
            p.playerNationOlympic2 = player.playerNationOlympic2;
            p.playingTime = player.playingTime;
            p.plusMinus = player.plusMinus;
            p.points = player.points;
            p.positionAsString = player.positionAsString;
            p.PShotAttemptsEver = player.PShotAttemptsEver;
            p.PShotAttemptsThisGame = player.PShotAttemptsThisGame;
            p.PShotSuccessEver = player.PShotSuccessEver;
            p.PShotSuccessThisGame = player.PShotSuccessThisGame;
            p.registerDate = player.registerDate;
            p.savePercentage = player.savePercentage;
            p.secondaryGameLicenseID = player.secondaryGameLicenseID;
            p.shifts = player.shifts;
            p.shootsOrCatches = player.shootsOrCatches;
            p.shotsAgainst = player.shotsAgainst;
            p.shotsBlockedAsDefender = player.shotsBlockedAsDefender;
            p.shotsBlockedByDefender = player.shotsBlockedByDefender;
            p.shotsMissed = player.shotsMissed;
            // shotsOnGoal and sogOnGameReport each fall back to 0 when null, independently of each
            // other.
            p.shotsOnGoal = player.shotsOnGoal ?? 0;
            p.shotsSavedByGK = player.shotsSavedByGK;
            p.shotsSlap = player.shotsSlap;
            p.shotsSnap = player.shotsSnap;
            p.shotsTipped = player.shotsTipped;
            p.shotsTotalIncludingMissedOrBlocked = player.shotsTotalIncludingMissedOrBlocked;
            p.shotsWrist = player.shotsWrist;
            p.sogOnGameReport = player.sogOnGameReport ?? 0;
            p.specialPermission = player.specialPermission;
            p.streakColdBadBoyDuration = player.streakColdBadBoyDuration;
            p.streakColdBadBoySince = player.streakColdBadBoySince;
            p.streakColdGoalDuration = player.streakColdGoalDuration;
            p.streakColdGoalSince = player.streakColdGoalSince;
            p.streakColdPointsDuration = player.streakColdPointsDuration;
            p.streakColdPointsSince = player.streakColdPointsSince;
            p.streakHotBadBoyDuration = player.streakHotBadBoyDuration;
            p.streakHotBadBoyPIM = player.streakHotBadBoyPIM;
            p.streakHotBadBoySince = player.streakHotBadBoySince;
            p.streakHotGoalDuration = player.streakHotGoalDuration;
            p.streakHotGoalGoals = player.streakHotGoalGoals;
            p.streakHotGoalSince = player.streakHotGoalSince;
            p.streakHotPointsDuration = player.streakHotPointsDuration;
            p.streakHotPointsPoints = player.streakHotPointsPoints;
            p.streakHotPointsSince = player.streakHotPointsSince;
            p.takeAways = player.takeAways;
            p.takeawaysDefensiveZone = player.takeawaysDefensiveZone;
            p.takeawaysNeutralZone = player.takeawaysNeutralZone;
            p.takeawaysOffensiveZone = player.takeawaysOffensiveZone;
            p.votingFirstStar = player.votingFirstStar;
            p.votingSecondStar = player.votingSecondStar;
            p.votingThirdStar = player.votingThirdStar;
            p.weight = player.weight;
            return p;
        }

        /// <summary>
        /// Copies the six fields of one game official exactly as stored.
        /// </summary>
        private static EvroRia.clsGameOfficial ToQuamedor(clsGameOfficial go)
        {
            EvroRia.clsGameOfficial o = new EvroRia.clsGameOfficial();
            o.functionName = go.functionName;
            o.goffNr = go.goffNr;
            o.goffPwd = go.goffPwd;
            o.personFirstName = go.personFirstName;
            o.personName = go.personName;
            o.personNationOlympic = go.personNationOlympic;
            return o;
        }

        /// <summary>
        /// Copies a goalkeeper change; both jersey numbers and the timestamp pass through
        /// unchanged.
        /// </summary>
        private static EvroRia.clsGKchange ToQuamedor(clsGKchange gk)
        {
            EvroRia.clsGKchange obj = new EvroRia.clsGKchange();
            // The explicit cast narrows gametime to int. If the source type is floating point, the
            // fraction is dropped toward zero, e.g. 754.9 becomes 754.
            obj.gametime = (int)gk.gametime;
            obj.jerseyNrAway = gk.jerseyNrAway;
            obj.jerseyNrHome = gk.jerseyNrHome;
            obj.timestamp = gk.timestamp;
            return obj;
        }
    }
}
