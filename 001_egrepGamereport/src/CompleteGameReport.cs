/*
 * Defines the client-side game report as a tree of classes with public settable properties, the
 * shape XmlSerializer needs to read it from a file. ToQuamedor maps this tree into the service's
 * report: the tests show values passed through, nullable numbers turned into 0, a null birth date
 * into DateTime.MinValue, bools into 1 or 0, an int team id into a string, and list order kept.
 * The initializers give a new report non-null lists and nested objects, and XmlSerializer sets
 * only members present in the XML, so absent elements keep them. A list set to null makes the
 * conversion throw, as shown for puckPositions.
 */
using System;
using System.Collections.Generic;

namespace e_grep.Gamereport
{
    /// <summary>
    /// The reporting client's own game report, which QuamedorConverter turns into the service's
    /// report. A new report is ready to convert: its lists and single objects exist.
    /// </summary>
    public class CompleteGameReport
    {
        /// <summary>
        /// gamedata, HomeTeam, AwayTeam, signature and ThreeStars are created here, so callers can
        /// set their fields right away, as the tests do, without creating the objects first.
        /// </summary>
        public clsGamedata gamedata { get; set; } = new clsGamedata();
        /// <summary>
        /// Items reach the service report in list order and are not sorted by id, so actions added
        /// with ids 3, 2, 1 stay 3, 2, 1.
        /// </summary>
        public List<clsAction> actions { get; set; } = new List<clsAction>();
        /// <summary>
        /// The home and away flags come only from these initializers; a clsTeam built elsewhere has
        /// isHomeTeam false, so replacing HomeTeam with a plain new clsTeam gives a home team
        /// flagged false, and the flag reaches the service report as set.
        /// </summary>
        public clsTeam AwayTeam { get; set; } = new clsTeam { isHomeTeam = false };
        public clsTeam HomeTeam { get; set; } = new clsTeam { isHomeTeam = true };
        public List<clsGameOfficial> gameOfficials { get; set; } = new List<clsGameOfficial>();
        /// <summary>
        /// Which list holds a player and that player's own isHomeTeam flag are separate values;
        /// this class sets neither from the other.
        /// </summary>
        public List<clsSinglePlayer> playersAway { get; set; } = new List<clsSinglePlayer>();
        public List<clsSinglePlayer> playersHome { get; set; } = new List<clsSinglePlayer>();
        public List<clsGameWinningShot> gameWinningShots { get; set; } = new List<clsGameWinningShot>();
        public List<clsGKchange> gkChanges { get; set; } = new List<clsGKchange>();
        public List<clsGoal> goals { get; set; } = new List<clsGoal>();
        public List<clsPenalty> penalties { get; set; } = new List<clsPenalty>();
        /// <summary>
        /// Setting this list to null makes ToQuamedor throw ArgumentNullException, so code that
        /// clears it needs to assign an empty list instead.
        /// </summary>
        public List<clsPuckPosition> puckPositions { get; set; } = new List<clsPuckPosition>();
        public clsSignatureBlock signature { get; set; } = new clsSignatureBlock();
        public clsThreeStars ThreeStars { get; set; } = new clsThreeStars();
    }

    public class clsGamedata
    {
        /// <summary>
        /// The only nullable field here: null becomes 0 in the service report, so after conversion
        /// an unknown attendance and an attendance of 0 look the same.
        /// </summary>
        public int? Attendance { get; set; }
        public string comment { get; set; }
        public string createdBy { get; set; }
        /// <summary>
        /// Kept as text; the tests show it arrives unchanged, for example "20:00" stays "20:00".
        /// </summary>
        public string currentGameTime { get; set; }
        public string currentGameTimeAsText { get; set; }
        public int currentPeriod { get; set; }
        public int divisionID { get; set; }
        public string eventName { get; set; }
        public int gameEndPeriod { get; set; }
        public int gameEndTimeSeconds { get; set; }
        /// <summary>
        /// Passed through as the same int, for example 4711 stays 4711.
        /// </summary>
        public int gameid { get; set; }
        public string gamename { get; set; }
        public int gameTieingGoalPlayerIDAway { get; set; }
        public int gameTieingGoalPlayerIDHome { get; set; }
        public int gameWinningGoalPlayerIDAway { get; set; }
        public int gameWinningGoalPlayerIDHome { get; set; }
        public bool hasGWS { get; set; }
        public string lastActionGameTimeAsMMSS { get; set; }
        public int overtimeLengthSec { get; set; }
        public int overtimeNum { get; set; }
        public int periodLengthSec { get; set; }
        public int periodNum { get; set; }
        /// <summary>
        /// The two field dimensions also appear on clsAction; this class keeps no link between the
        /// two copies.
        /// </summary>
        public int PLAYFIELD_LONGSIDE_METERS { get; set; }
        public int PLAYFIELD_SHORTSIDE_METERS { get; set; }
        /// <summary>
        /// These DateTime fields are not nullable, so one never set or absent from the XML holds
        /// DateTime.MinValue, the same value a null dateOfBirth turns into.
        /// </summary>
        public DateTime RealEnd1 { get; set; }
        public DateTime RealEnd2 { get; set; }
        public DateTime RealEnd3 { get; set; }
        public DateTime RealEnd4 { get; set; }
        public DateTime RealEndGWS { get; set; }
        public DateTime RealEndOT { get; set; }
        public DateTime RealGameEnd { get; set; }
        public DateTime RealGameStart { get; set; }
        public DateTime RealStart1 { get; set; }
        public DateTime RealStart2 { get; set; }
        public DateTime RealStart3 { get; set; }
        public DateTime RealStart4 { get; set; }
        public DateTime RealStartGWS { get; set; }
        public DateTime RealStartOT { get; set; }
        public DateTime ScheduledGameStart { get; set; }
        public int venueID { get; set; }
        public string venueNameOnGR { get; set; }
    }

    public class clsAction
    {
        /// <summary>
        /// Action kind, sub kind, shot kind and team are free strings; no set of allowed values is
        /// enforced in this class.
        /// </summary>
        public string actiontype { get; set; }
        public bool aPlayedLeft { get; set; }
        public string currentScore { get; set; }
        /// <summary>
        /// An int like the goal and penalty gametime fields, while clsGKchange.gametime is a long.
        /// </summary>
        public int gametimeMS { get; set; }
        public int GoalNetAreaAsForward { get; set; }
        public bool hasVideo { get; set; }
        public int id { get; set; }
        public int playeridAway { get; set; }
        public int playeridHome { get; set; }
        public int PLAYFIELD_LONGSIDE_METERS { get; set; }
        public int PLAYFIELD_SHORTSIDE_METERS { get; set; }
        public string shottype { get; set; }
        public string subtype { get; set; }
        public string team { get; set; }
        public bool withError { get; set; }
        /// <summary>
        /// xp and yp are plain ints with no range check against the field dimensions stored beside
        /// them.
        /// </summary>
        public int xp { get; set; }
        public int yp { get; set; }
    }

    /// <summary>
    /// Holds one team's identity, colours and game counters; every counter is a plain int that
    /// reads 0 until set, so an unset counter and a counted zero are alike.
    /// </summary>
    public class clsTeam
    {
        /// <summary>
        /// Six separate colour channel ints; values are not limited to any range here.
        /// </summary>
        public int colorBGblue { get; set; }
        public int colorBGgreen { get; set; }
        public int colorBGred { get; set; }
        public int colorFGblue { get; set; }
        public int colorFGgreen { get; set; }
        public int colorFGred { get; set; }
        public int divisionID { get; set; }
        public int durationSinceLastShotOnGoalSek { get; set; }
        public int FaceoffOppDefZone { get; set; }
        public int FaceoffOppNeutralZone { get; set; }
        public int FaceoffOppOffZone { get; set; }
        public int FaceoffOppTotal { get; set; }
        public int FaceoffSuccessDefZone { get; set; }
        public int FaceoffSuccessNeutralZone { get; set; }
        public int FaceoffSuccessOffZone { get; set; }
        public int FaceoffSuccessTotal { get; set; }
        public int goalsgws { get; set; }
        public int goalsPer1 { get; set; }
        public int goalsPer2 { get; set; }
        public int goalsPer3 { get; set; }
        public int goalsPer4 { get; set; }
        public int goalsPerOVT { get; set; }
        public int icingsCommitted { get; set; }
        /// <summary>
        /// The tests show this flag arrives unchanged in the service report's team.
        /// </summary>
        public bool isHomeTeam { get; set; }
        public int offsidesCommitted { get; set; }
        public int PIMPer1 { get; set; }
        public int PIMPer2 { get; set; }
        public int PIMPer3 { get; set; }
        public int PIMPer4 { get; set; }
        public int PIMPerOVT { get; set; }
        /// <summary>
        /// The example prints these four counters from the report the service returns after upload,
        /// showing PowerplaySuccess of PowerPlayOpp as power play and ShorthandedSuccess of
        /// ShorthandedOpp as penalty kill.
        /// </summary>
        public int PowerPlayOpp { get; set; }
        public int PowerplaySuccess { get; set; }
        public int ShorthandedOpp { get; set; }
        public int ShorthandedSuccess { get; set; }
        public int shotsOnGoalGWS { get; set; }
        /// <summary>
        /// A single string; this class does not split or check it.
        /// </summary>
        public string shotsOnGoalInLast20MinutesCSV { get; set; }
        public int shotsOnGoalPer1 { get; set; }
        public int shotsOnGoalPer2 { get; set; }
        public int shotsOnGoalPer3 { get; set; }
        public int shotsOnGoalPer4 { get; set; }
        public int shotsOnGoalPerOVT { get; set; }
        /// <summary>
        /// An int here but a string in the service report: 22 becomes "22".
        /// </summary>
        public int teamid { get; set; }
        /// <summary>
        /// Passed through unchanged, as the tests check for the home team's name.
        /// </summary>
        public string teamName { get; set; }
        public string teamNameInternational { get; set; }
        /// <summary>
        /// Already a string on this side, unlike teamid.
        /// </summary>
        public string teamSeasonId { get; set; }
        public string teamShortName { get; set; }
        public int timeInDefensiveZoneInMilliSec { get; set; }
        public int timeInNeutralZoneInMilliSec { get; set; }
        public int timeInOffensiveZoneInMilliSec { get; set; }
        public int timeLeading { get; set; }
        public int TimeNotScored { get; set; }
        public int TimeNotScoredSeason { get; set; }
        public int TimeOnPowerplay { get; set; }
        public int TimeOnPowerplaySeason { get; set; }
        public int timeoutTakenAt { get; set; }
        public int timeTied { get; set; }
        public int TimeTillPowerplaySuccessAvg { get; set; }
        public int timeTrailing { get; set; }
    }

    /// <summary>
    /// Each official is a separate entry in gameOfficials; this class holds no link to players or
    /// teams.
    /// </summary>
    public class clsGameOfficial
    {
        public string functionName { get; set; }
        public int goffNr { get; set; }
        public string goffPwd { get; set; }
        public string personFirstName { get; set; }
        public string personName { get; set; }
        public string personNationOlympic { get; set; }
    }

    /// <summary>
    /// JerseyNumber and AlternativeJerseyNumber are the numbers as entered; the service takes
    /// their integer forms.
    /// </summary>
    public class clsSinglePlayer
    {
        /// <summary>
        /// playerid and the other nullable ints of this class (faceoffOpp, faceoffSuccess,
        /// LineupLine, shotsOnGoal, sogOnGameReport) become 0 when null, so a player with no id
        /// arrives as playerid 0, while a set value such as 5 passes through.
        /// </summary>
        public int? playerid { get; set; }
        public string academicTitle { get; set; }
        public string addressCity { get; set; }
        public int addressNationID { get; set; }
        public string addressStreet { get; set; }
        public string addressZipcode { get; set; }
        public DateTime assignmentEndDate { get; set; }
        public DateTime assignmentStartDate { get; set; }
        public int assists { get; set; }
        public int AssistsScoredAllPlayoffs { get; set; }
        public int AssistsScoredAllSeasons { get; set; }
        public int AssistsScoredThisFIN { get; set; }
        public int AssistsScoredThisPlayoff { get; set; }
        public int AssistsScoredThisQF { get; set; }
        public int AssistsScoredThisRegularSeason { get; set; }
        public int AssistsScoredThisSeason { get; set; }
        public int AssistsScoredThisSF { get; set; }
        public double averageScoringDistance { get; set; }
        public bool captain { get; set; }
        public string college { get; set; }
        /// <summary>
        /// A null birth date becomes DateTime.MinValue in the service report; a set date passes
        /// through unchanged.
        /// </summary>
        public DateTime? dateOfBirth { get; set; }
        public bool document1Exists { get; set; }
        public bool document2Exists { get; set; }
        public string emailAddress { get; set; }
        public string extra1 { get; set; }
        public string extra2 { get; set; }
        public int? faceoffOpp { get; set; }
        public int faceoffOppDefensiveZone { get; set; }
        public int faceoffOppNeutralZone { get; set; }
        public int faceoffOppOffensiveZone { get; set; }
        public int? faceoffSuccess { get; set; }
        public int faceoffSucDefensiveZone { get; set; }
        public int faceoffSucNeutralZone { get; set; }
        public int faceoffSucOffensiveZone { get; set; }
        public int federationPointValue { get; set; }
        public string firstName { get; set; }
        public int gameLicenseID { get; set; }
        public string gameLicenseType { get; set; }
        public int gameOfficialID { get; set; }
        public int gamesLost { get; set; }
        public int gamesPlayed { get; set; }
        public int GamesPlayedAllPlayoffs { get; set; }
        public int GamesPlayedAllSeasons { get; set; }
        public int GamesPlayedThisFIN { get; set; }
        public int GamesPlayedThisPlayoff { get; set; }
        public int GamesPlayedThisQF { get; set; }
        public int GamesPlayedThisRegularSeason { get; set; }
        public int GamesPlayedThisSeason { get; set; }
        public int GamesPlayedThisSF { get; set; }
        public int gamesTied { get; set; }
        public int gamesWon { get; set; }
        public string gender { get; set; }
        public int giveAways { get; set; }
        public int giveawaysDefensiveZone { get; set; }
        public int giveawaysNeutralZone { get; set; }
        public int giveawaysOffensiveZone { get; set; }
        /// <summary>
        /// goalAgainstAverage is a decimal while savePercentage and averageScoringDistance are
        /// doubles.
        /// </summary>
        public decimal goalAgainstAverage { get; set; }
        public int goalsAgainst { get; set; }
        public int goalsReceivedNetArea1 { get; set; }
        public int goalsReceivedNetArea2 { get; set; }
        public int goalsReceivedNetArea3 { get; set; }
        public int goalsReceivedNetArea4 { get; set; }
        public int goalsReceivedNetArea5 { get; set; }
        public int goalsReceivedNetArea6 { get; set; }
        public int goalsReceivedNetArea7 { get; set; }
        public int goalsReceivedNetArea8 { get; set; }
        public int goalsReceivedNetArea9 { get; set; }
        public int goalsReceivedRinkZone0 { get; set; }
        public int goalsReceivedRinkZone1 { get; set; }
        public int goalsReceivedRinkZone2 { get; set; }
        public int goalsReceivedRinkZone3 { get; set; }
        public int goalsReceivedRinkZone4 { get; set; }
        public int goalsReceivedRinkZone5 { get; set; }
        public int goalsReceivedRinkZone6 { get; set; }
        public int goalsReceivedRinkZone7 { get; set; }
        public int goalsReceivedRinkZone8 { get; set; }
        public int goalsReceivedRinkZone9 { get; set; }
        public int goalsScored { get; set; }
        public int GoalsScoredAllPlayoffs { get; set; }
        public int GoalsScoredAllSeasons { get; set; }
        public int goalsScoredNetArea1 { get; set; }
        public int goalsScoredNetArea2 { get; set; }
        public int goalsScoredNetArea3 { get; set; }
        public int goalsScoredNetArea4 { get; set; }
        public int goalsScoredNetArea5 { get; set; }
        public int goalsScoredNetArea6 { get; set; }
        public int goalsScoredNetArea7 { get; set; }
        public int goalsScoredNetArea8 { get; set; }
        public int goalsScoredNetArea9 { get; set; }
        public int goalsScoredOnPowerPlay { get; set; }
        public int goalsScoredRinkZone0 { get; set; }
        public int goalsScoredRinkZone1 { get; set; }
        public int goalsScoredRinkZone2 { get; set; }
        public int goalsScoredRinkZone3 { get; set; }
        public int goalsScoredRinkZone4 { get; set; }
        public int goalsScoredRinkZone5 { get; set; }
        public int goalsScoredRinkZone6 { get; set; }
        public int goalsScoredRinkZone7 { get; set; }
        public int goalsScoredRinkZone8 { get; set; }
        public int goalsScoredRinkZone9 { get; set; }
        public int goalsScoredSlap { get; set; }
        public int goalsScoredSnap { get; set; }
        public int GoalsScoredThisFIN { get; set; }
        public int GoalsScoredThisPlayoff { get; set; }
        public int GoalsScoredThisQF { get; set; }
        public int GoalsScoredThisRegularSeason { get; set; }
        public int GoalsScoredThisSeason { get; set; }
        public int GoalsScoredThisSF { get; set; }
        public int goalsScoredTipped { get; set; }
        public int goalsScoredWhileShortHanded { get; set; }
        public int goalsScoredWrist { get; set; }
        public int height { get; set; }
        public int hitsClean { get; set; }
        public int hitsPenalty { get; set; }
        public int hitsTaken { get; set; }
        public bool isHomeTeam { get; set; }
        /// <summary>
        /// Becomes an int in the service report: true gives 1, false gives 0.
        /// </summary>
        public bool isStartingPlayer { get; set; }
        public bool isTeamBestAssistScorer { get; set; }
        public bool isTeamBestBadBoy { get; set; }
        public bool isTeamBestGoalScorer { get; set; }
        public bool isTeamBestPointScorer { get; set; }
        public bool isTransferCard { get; set; }
        public string jobDescription { get; set; }
        public DateTime lastchange { get; set; }
        public string lastName { get; set; }
        public int? LineupLine { get; set; }
        public int numberOfPenalties { get; set; }
        public int organiceLightPlayerID { get; set; }
        public int penaltiesGAMI { get; set; }
        public int penaltiesMAJOR { get; set; }
        public int penaltiesMATCH { get; set; }
        public int penaltiesMINOR { get; set; }
        public int penaltiesMISC { get; set; }
        public int penaltyMinutes { get; set; }
        public string phoneNumber { get; set; }
        public int PIMAllPlayoffs { get; set; }
        public int PIMAllSeasons { get; set; }
        public int PIMThisFIN { get; set; }
        public int PIMThisPlayoff { get; set; }
        public int PIMThisQF { get; set; }
        public int PIMThisRegularSeason { get; set; }
        public int PIMThisSeason { get; set; }
        public int PIMThisSF { get; set; }
        public bool playedAsGK { get; set; }
        public bool playedAsPrimaryGK { get; set; }
        public string playerdata { get; set; }
        public string playerNationOlympic1 { get; set; }
        public string playerNationOlympic2 { get; set; }
        public int playingTime { get; set; }
        public int plusMinus { get; set; }
        public int points { get; set; }
        public string positionAsString { get; set; }
        public int PShotAttemptsEver { get; set; }
        public int PShotAttemptsThisGame { get; set; }
        public int PShotSuccessEver { get; set; }
        public int PShotSuccessThisGame { get; set; }
        public DateTime registerDate { get; set; }
        public double savePercentage { get; set; }
        public int secondaryGameLicenseID { get; set; }
        public int shifts { get; set; }
        public string shootsOrCatches { get; set; }
        public int shotsAgainst { get; set; }
        public int shotsBlockedAsDefender { get; set; }
        public int shotsBlockedByDefender { get; set; }
        public int shotsMissed { get; set; }
        public int? shotsOnGoal { get; set; }
        public int shotsSavedByGK { get; set; }
        public int shotsSlap { get; set; }
        public int shotsSnap { get; set; }
        public int shotsTipped { get; set; }
        public int shotsTotalIncludingMissedOrBlocked { get; set; }
        public int shotsWrist { get; set; }
        public int? sogOnGameReport { get; set; }
        public bool specialPermission { get; set; }
        public int streakColdBadBoyDuration { get; set; }
        public DateTime streakColdBadBoySince { get; set; }
        public int streakColdGoalDuration { get; set; }
        public DateTime streakColdGoalSince { get; set; }
        public int streakColdPointsDuration { get; set; }
        public DateTime streakColdPointsSince { get; set; }
        public int streakHotBadBoyDuration { get; set; }
        public int streakHotBadBoyPIM { get; set; }
        public DateTime streakHotBadBoySince { get; set; }
        public int streakHotGoalDuration { get; set; }
        public int streakHotGoalGoals { get; set; }
        public DateTime streakHotGoalSince { get; set; }
        public int streakHotPointsDuration { get; set; }
        public int streakHotPointsPoints { get; set; }
        public DateTime streakHotPointsSince { get; set; }
        public int takeAways { get; set; }
        public int takeawaysDefensiveZone { get; set; }
        public int takeawaysNeutralZone { get; set; }
        public int takeawaysOffensiveZone { get; set; }
        public int votingFirstStar { get; set; }
        public int votingSecondStar { get; set; }
        public int votingThirdStar { get; set; }
        public int weight { get; set; }
        /// <summary>
        /// Being text, this can hold entries that are not numbers; the service report's
        /// playerJerseyNr is the integer form, "17" becoming 17.
        /// </summary>
        public string JerseyNumber { get; set; }
        public string AlternativeJerseyNumber { get; set; }

        /// <summary>
        /// 0 when JerseyNumber is not a number.
        /// </summary>
        public int JerseyNumberInt
        {
            // Parsed on every read with int.TryParse, which accepts surrounding spaces and a sign:
            // " 17 " gives 17, "07" gives 7, "-3" gives -3, while null, "x" and a value past
            // int.MaxValue all give 0, so 0 cannot tell a bad entry from a real 0.
            get { int nr; return int.TryParse(JerseyNumber, out nr) ? nr : 0; }
        }

        public int AlternativeJerseyNumberInt
        {
            // Same rule as JerseyNumberInt, for example "x" gives 0.
            get { int nr; return int.TryParse(AlternativeJerseyNumber, out nr) ? nr : 0; }
        }
    }

    /// <summary>
    /// Each shot is one entry; gwsShotOrder is its own field, independent of the shot's place in
    /// gameWinningShots, and hasScored records the result per shot.
    /// </summary>
    public class clsGameWinningShot
    {
        public int goalie { get; set; }
        public int gwsShotOrder { get; set; }
        public bool hasScored { get; set; }
        public int id { get; set; }
        public bool isHomeTeam { get; set; }
        public int player { get; set; }
    }

    public class clsGKchange
    {
        /// <summary>
        /// A long here, unlike the int gametime of goals and penalties; the tests show 300 arriving
        /// as 300 in the service report.
        /// </summary>
        public long gametime { get; set; }
        /// <summary>
        /// A change that only sets jerseyNrHome leaves jerseyNrAway at 0.
        /// </summary>
        public int jerseyNrAway { get; set; }
        public int jerseyNrHome { get; set; }
        public DateTime timestamp { get; set; }
    }

    /// <summary>
    /// The tests show goalnr and gametime passed through unchanged, for example gametime 150 stays
    /// 150; the example reads goalnr, gametime, scoredBy, scoredByHomeTeam and gameStrength back
    /// from the report the service returns.
    /// </summary>
    public class clsGoal
    {
        public int assist2By { get; set; }
        public int assistBy { get; set; }
        public DateTime timestamp { get; set; }
        public string extra1 { get; set; }
        public string extra2 { get; set; }
        /// <summary>
        /// An int that the example prints from the service's computed report; on this side it reads
        /// 0 until set.
        /// </summary>
        public int gameStrength { get; set; }
        public int gametime { get; set; }
        public int GoalNetAreaAsForward { get; set; }
        public int goalnr { get; set; }
        public int id { get; set; }
        public bool isEmptyNet { get; set; }
        public bool isGTG { get; set; }
        public bool isGWG { get; set; }
        public bool isOwnGoal { get; set; }
        public bool isPShot { get; set; }
        /// <summary>
        /// Free text, not parsed here.
        /// </summary>
        public string newScore { get; set; }
        /// <summary>
        /// np1 to np6 and pp1 to pp6 are twelve separate ints; this class gives them no order or
        /// link.
        /// </summary>
        public int np1 { get; set; }
        public int np2 { get; set; }
        public int np3 { get; set; }
        public int np4 { get; set; }
        public int np5 { get; set; }
        public int np6 { get; set; }
        public int playByPlayActionID { get; set; }
        public int pp1 { get; set; }
        public int pp2 { get; set; }
        public int pp3 { get; set; }
        public int pp4 { get; set; }
        public int pp5 { get; set; }
        public int pp6 { get; set; }
        /// <summary>
        /// scoredBy and the assist fields are ints, so a goal without an assist leaves assistBy and
        /// assist2By at 0.
        /// </summary>
        public int scoredBy { get; set; }
        public bool scoredByHomeTeam { get; set; }
        public int scoringDistance { get; set; }
        public int scoringZoneSeenFromGK { get; set; }
        public string shottype { get; set; }
    }

    /// <summary>
    /// calcStartTime and calcEndTime start at -1: not on the clock, no end yet.
    /// </summary>
    public class clsPenalty
    {
        /// <summary>
        /// The bool flags all start false; the tests show an untouched calcStartTime arrives as -1
        /// in the service report, so that default is not turned into 0.
        /// </summary>
        public bool alreadyCountedDown { get; set; }
        public bool alreadyCountedUp { get; set; }
        public int calcEndTime { get; set; } = -1;
        public int calcStartTime { get; set; } = -1;
        public int endtime { get; set; }
        public int gametime { get; set; }
        public bool hasBeenAdded { get; set; }
        public int id { get; set; }
        public bool influencesGS { get; set; }
        public bool isCoincidentalDown { get; set; }
        public bool isCoincidentalUp { get; set; }
        public bool isHomeTeam { get; set; }
        public bool isSearchSource { get; set; }
        public string kombiTyp { get; set; }
        /// <summary>
        /// offender and servedBy are separate ints, so a penalty served by a player other than the
        /// offender can be stored.
        /// </summary>
        public int offender { get; set; }
        public int partNr { get; set; }
        /// <summary>
        /// Passes through unchanged, 120 staying 120; pim and penaltyLengthSeconds are separate
        /// ints with no link here.
        /// </summary>
        public int penaltyLengthSeconds { get; set; }
        public string penaltyType { get; set; }
        public int pim { get; set; }
        public int playByPlayActionID { get; set; }
        public int servedBy { get; set; }
        public int starttime { get; set; }
        public int stufe { get; set; }
        public DateTime timestamp { get; set; }
    }

    /// <summary>
    /// Each entry holds a zone with begin and end ints; this class does not relate one entry's end
    /// to the next one's begin.
    /// </summary>
    public class clsPuckPosition
    {
        public int exitZone { get; set; }
        public bool homeTeamPlayedLeft { get; set; }
        public int id { get; set; }
        public int timeBeginMS { get; set; }
        public int timeEndMS { get; set; }
        public int zone { get; set; }
    }

    /// <summary>
    /// Signature data held as strings and not checked here.
    /// </summary>
    public class clsSignatureBlock
    {
        public string data { get; set; }
        public string signatureGoffA { get; set; }
        public string signatureGoffB { get; set; }
        public string signatureRef1 { get; set; }
        public string signatureRef2 { get; set; }
    }

    /// <summary>
    /// Each star is named by a side flag and a jersey number, not by playerid; firstStarJerseyNr 9
    /// arrives as 9, and an unset star reads jersey 0 on the away side, since the flag defaults to
    /// false.
    /// </summary>
    public class clsThreeStars
    {
        public bool firstStarIsHomeTeam { get; set; }
        public int firstStarJerseyNr { get; set; }
        public bool secondStarIsHomeTeam { get; set; }
        public int secondStarJerseyNr { get; set; }
        public bool thirdStarIsHomeTeam { get; set; }
        public int thirdStarJerseyNr { get; set; }
    }
}
