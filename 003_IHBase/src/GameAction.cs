/*
 * Holds one recorded game event and derives text labels and a shot distance from it. The event
 * covers clock time, period, acting team and players, rink position, twelve on-ice player slots,
 * game strength and a deleted flag. The label properties recognise PenaltyAction, FaceoffAction
 * and ShotAction by exact runtime type. Every change-checked setter calls RaisePropertyChanged,
 * which informs PropertyChanged listeners and then the attached IHGameReport. Neither the report
 * link nor the event is serialized, so after deserialization syncing resumes only once GameReport
 * is assigned again.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace IHBase
{
    [System.SerializableAttribute()]
    public class GameAction : ISyncedObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Scratch label shared by DisplayString, DisplayStringPeriod and DisplayStringMMSS. A type
        /// or ShotType that none of them names keeps whatever the previous call left, which is null
        /// at first.
        /// </summary>
        private string _actionDisplayName;
        /// <summary>
        /// Not serialized, so a deserialized action forwards no changes until GameReport is set.
        /// </summary>
        [NonSerialized] private IHGameReport _gameReport;
        
        private string _gametimeMMSS;
        private TeamSide _team;
        private int? _playerNr;
        private int? _opponentPlayerNr;
        private int? _rinkXCoord;
        private int? _rinkYCoord;
        private int? _period;
        private Boolean _homeTeamPlaysFromLeftToRight;
        private DateTime? _timestamp;

        /// <summary>
        /// Six nullable slots per side hold jersey numbers on the ice; each has its own notifying
        /// property below.
        /// </summary>
        private int? _playerOnIceHome1;
        private int? _playerOnIceHome2;
        private int? _playerOnIceHome3;
        private int? _playerOnIceHome4;
        private int? _playerOnIceHome5;
        private int? _playerOnIceHome6;

        private int? _playerOnIceAway1;
        private int? _playerOnIceAway2;
        private int? _playerOnIceAway3;
        private int? _playerOnIceAway4;
        private int? _playerOnIceAway5;
        private int? _playerOnIceAway6;

        private int? _currentGameStrength;

        private Boolean _isDeleted;


        /// <summary>
        /// Guid, TeamShortname and GameReportData are plain auto-properties, so changing them
        /// notifies neither listeners nor the report.
        /// </summary>
        public Guid Guid { get; set; }
        public String TeamShortname { get; set; }

        public object GameReportData { get; set; }

        public GameAction()
        {
            // The Timestamp setter fires here, but no listener or report can be attached yet, so
            // only the value is stored.
            Guid = Guid.NewGuid();
            Timestamp = DateTime.Now;
        }

        /// <summary>
        /// Assigning the report raises nothing itself; it only decides whether later property
        /// changes are forwarded.
        /// </summary>
        internal IHGameReport GameReport
        {
            get { return _gameReport; }
            set { 
                _gameReport = value;

            }
        }

        /// <summary>
        /// The field target puts NonSerialized on the event's backing delegate, so subscribers are
        /// not serialized with the action.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The handler is copied to a local before the null check, so an unsubscribe between check
        /// and call cannot leave it null. The report is told after the local listeners, and only
        /// when one is attached.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
            if (_gameReport != null)
                _gameReport.NotifySyncedPropertyChange(this, propertyName);
        }

        public String DisplayString
        {
            get
            {
                // These are exact type comparisons, so a subclass of any of these types matches
                // none of them.
                if (GetType() == typeof(PenaltyAction))
                {
                    _actionDisplayName = "PENALTY";
                }
                if (GetType() == typeof(FaceoffAction))
                {
                    _actionDisplayName = "FACEOFF";
                }
                if (GetType() == typeof(ShotAction))
                {
                    ShotAction sA = (ShotAction)this;
                    if (sA.ShotType == ShotType.GKSAVE)
                    {
                        _actionDisplayName = "SHOT SAVE";
                    }
                    else if (sA.ShotType == ShotType.MISS)
                    {
                        _actionDisplayName = "SHOT MISS";
                    }
                    else if (sA.ShotType == ShotType.BLOCK)
                    {
                        _actionDisplayName = "SHOT BLOCKED";
                    }
                    else if (sA.ShotType == ShotType.FANNED)
                    {
                        _actionDisplayName = "SHOT FANNED";
                    }
                    else if (sA.ShotType == ShotType.GOAL)
                    {
                        _actionDisplayName = "SHOT GOAL!";
                    }
                }

                // '>' when the home team plays left to right, '<' otherwise.
                string orientationString = HomeTeamPlaysFromLeftToRight ? ">" : "<";

                // For time "0512" and a faceoff by player 17 of "HOM" with home playing left to
                // right, this gives "0512 FACEOFF    HOM> 17". Unlike the other labels, penalties
                // always show "PENALTY" here.
                return String.Format("{0} {1,-10} {2}{3} {4}", GametimeMMSS, _actionDisplayName, TeamShortname, orientationString, PlayerNr);
            }
        }

        /// <summary>
        /// Maps the exact runtime type to a category name; anything else, including a plain
        /// GameAction, is "UNDEFINED".
        /// </summary>
        public String ActionType
        {
            get
            {
                if (GetType() == typeof(PenaltyAction))
                {
                    return "PENALTY";
                }
                if (GetType() == typeof(FaceoffAction))
                {
                    return "FACEOFF";
                }
                if (GetType() == typeof(ShotAction))
                {
                    return "SHOT";
                }
                if (GetType() == typeof(PenaltyAction))
                {
                    return "PENALTY";
                }

                return "UNDEFINED";
            }
        }

        /// <summary>
        /// Faceoffs get an empty subtype. A ShotAction whose ShotType is none of the five values
        /// named here falls through to "UNDEFINED", as does any other type.
        /// </summary>
        public String ActionSubType
        {
            get
            {
                if (GetType() == typeof(FaceoffAction))
                {
                    return "";
                }
                if (GetType() == typeof(ShotAction))
                {
                    ShotAction sA = (ShotAction)this;
                    if (sA.ShotType == ShotType.GKSAVE)
                    {
                        return "SAVE";
                    }
                    if (sA.ShotType == ShotType.MISS)
                    {
                        return "MISS";
                    }
                    if (sA.ShotType == ShotType.BLOCK)
                    {
                        return "BLOCKED";
                    }
                    if (sA.ShotType == ShotType.FANNED)
                    {
                        return "FANNED";
                    }
                    if (sA.ShotType == ShotType.GOAL)
                    {
                        return "GOAL!";
                    }

                    
                }
                if (GetType() == typeof(PenaltyAction))
                {
                    PenaltyAction pA = (PenaltyAction)this;
                    if (pA.DelayedCall)
                    {
                        return "DELAYED";
                    }
                    else
                    {
                        return "";
                    }
                }
                return "UNDEFINED";
            }
        }

        /// <summary>
        /// Names the action as DisplayStringMMSS does.
        /// </summary>
        public String DisplayStringPeriod
        {
            get
            {
                if (GetType() == typeof(PenaltyAction))
                {
                    // A delayed penalty is labelled "DELAYED P." rather than "PENALTY".
                    _actionDisplayName = ((PenaltyAction)this).DelayedCall ? "DELAYED P." : "PENALTY";
                }
                if (GetType() == typeof(FaceoffAction))
                {
                    _actionDisplayName = "FACEOFF";
                }
                if (GetType() == typeof(ShotAction))
                {
                    ShotAction sA = (ShotAction)this;
                    if (sA.ShotType == ShotType.GKSAVE)
                    {
                        _actionDisplayName = "SHOT SAVE";
                    }
                    else if (sA.ShotType == ShotType.MISS)
                    {
                        _actionDisplayName = "SHOT MISS";
                    }
                    else if (sA.ShotType == ShotType.BLOCK)
                    {
                        _actionDisplayName = "SHOT BLOCKED";
                    }
                    else if (sA.ShotType == ShotType.FANNED)
                    {
                        _actionDisplayName = "SHOT FANNED";
                    }
                    else if (sA.ShotType == ShotType.GOAL)
                    {
                        _actionDisplayName = "SHOT GOAL!";
                    }
                }

                string periodString = "";
                // A null Period fails every comparison and leaves the period column blank. Values
                // below 11, including 0 and negatives, print as numbers.
                if (Period < 11)
                {
                    periodString = Period.ToString();
                }
                else if (Period >= 11 && Period <= 98)
                {
                    periodString = "OT";
                }
                else if (Period == 99)
                {
                    periodString = "SO";
                }

                string orientationString = HomeTeamPlaysFromLeftToRight ? "H>" : "<H";

                // String for faceoffs and blocked shots
                int? homePlayerNr = null;
                int? opponentPlayerNr = null;

                // Puts the player of the team playing left to right first. When the home team
                // does, that is the home player, otherwise the away player. It is taken from
                // PlayerNr or OpponentPlayerNr depending on which side acted. A Team that is
                // neither HOME nor AWAY leaves both null.
                if (HomeTeamPlaysFromLeftToRight)
                {
                    if (this.Team == TeamSide.HOME)
                    {
                        homePlayerNr = PlayerNr;
                        opponentPlayerNr = OpponentPlayerNr;
                    }
                    else if (this.Team == TeamSide.AWAY)
                    {
                        homePlayerNr = OpponentPlayerNr;
                        opponentPlayerNr = PlayerNr;
                    }
                }
                else
                {
                    if (this.Team == TeamSide.HOME)
                    {
                        homePlayerNr = OpponentPlayerNr;
                        opponentPlayerNr = PlayerNr;
                    }
                    else if (this.Team == TeamSide.AWAY)
                    {
                        homePlayerNr = PlayerNr;
                        opponentPlayerNr = OpponentPlayerNr;
                    }
                }
                // Default string
                bool usePlayerNrsForBothTeams = false;

                // A nullable without a value prints as an empty string, so a missing number shows
                // as a bare "#".
                string playerNrString = String.Format("#{0}", homePlayerNr.ToString());
                string opponentNrString = String.Format("#{0}", opponentPlayerNr.ToString());

                // Only faceoffs and blocked shots show both numbers in rink order; every other
                // action shows just the acting player.
                if (GetType() == typeof(FaceoffAction))
                {
                    usePlayerNrsForBothTeams = true;
                }
                else if (GetType() == typeof(ShotAction) && ((ShotAction)this).ShotType == ShotType.BLOCK)
                {
                    usePlayerNrsForBothTeams = true;
                }
                if (!usePlayerNrsForBothTeams)
                {
                    playerNrString = String.Format("#{0}", PlayerNr.ToString());
                    opponentNrString = "";
                }


                // Flags faceoffs missing either number and shots missing the shooter; penalties
                // are never flagged.
                string missingDataString = "";

                if (GetType() == typeof(FaceoffAction))
                {
                    if (PlayerNr == null || OpponentPlayerNr == null)
                    {
                        missingDataString = "INCOMPLETE";
                    }
                }

                if (GetType() == typeof(ShotAction))
                {
                    if (PlayerNr == null)
                    {
                        missingDataString = "INCOMPLETE";
                    }
                }

                // Period 12 and a faceoff by home team "HOM" playing left to right, with PlayerNr
                // 9 and no OpponentPlayerNr, give "OT FACEOFF    HOM H> #9 #  INCOMPLETE".
                return String.Format("{0,-2} {1,-10} {2} {3} {4,-2} {5,-2} {6}", periodString, _actionDisplayName, TeamShortname, orientationString, playerNrString, opponentNrString, missingDataString);
            }
        }

        /// <summary>
        /// Builds the same columns as DisplayStringPeriod, but puts the period and game time first,
        /// joined by "@".
        /// </summary>
        public String DisplayStringMMSS
        {
            get
            {

                if (GetType() == typeof(PenaltyAction))
                {
                    PenaltyAction pA = (PenaltyAction)this;
                    if (pA.DelayedCall)
                    {
                        _actionDisplayName = "DELAYED P.";
                    }
                    else
                    {
                        _actionDisplayName = "PENALTY";
                    }
                }
                if (GetType() == typeof(FaceoffAction))
                {
                    _actionDisplayName = "FACEOFF";
                }
                if (GetType() == typeof(ShotAction))
                {
                    ShotAction sA = (ShotAction)this;
                    if (sA.ShotType == ShotType.GKSAVE)
                    {
                        _actionDisplayName = "SHOT SAVE";
                    }
                    else if (sA.ShotType == ShotType.MISS)
                    {
                        _actionDisplayName = "SHOT MISS";
                    }
                    else if (sA.ShotType == ShotType.BLOCK)
                    {
                        _actionDisplayName = "SHOT BLOCKED";
                    }
                    else if (sA.ShotType == ShotType.FANNED)
                    {
                        _actionDisplayName = "SHOT FANNED";
                    }
                    else if (sA.ShotType == ShotType.GOAL)
                    {
                        _actionDisplayName = "SHOT GOAL!";
                    }
                }

                string periodString = "";
                if (Period < 11)
                {
                    periodString = Period.ToString();
                }
                else if (Period >= 11 && Period <= 98)
                {
                    periodString = "OT";
                }
                else if (Period == 99)
                {
                    periodString = "SO";
                }

                // The stored game time is shown as is, left-aligned in five columns, without
                // validation.
                string gtString = GametimeMMSS;

                // Default string
                string orientationString = HomeTeamPlaysFromLeftToRight ? "H>" : "<H";

                // String for faceoffs and blocked shots
                int? homePlayerNr = null;
                int? opponentPlayerNr = null;

                // Same rink-order choice as DisplayStringPeriod: the player of the team playing
                // left to right comes first.
                if (HomeTeamPlaysFromLeftToRight)
                {
                    if (this.Team == TeamSide.HOME)
                    {
                        homePlayerNr = PlayerNr;
                        opponentPlayerNr = OpponentPlayerNr;
                    }
                    else if (this.Team == TeamSide.AWAY)
                    {
                        homePlayerNr = OpponentPlayerNr;
                        opponentPlayerNr = PlayerNr;
                    }
                }
                else {
                    if (this.Team == TeamSide.HOME)
                    {
                        homePlayerNr = OpponentPlayerNr;
                        opponentPlayerNr = PlayerNr;
                    }
                    else if (this.Team == TeamSide.AWAY)
                    {
                        homePlayerNr = PlayerNr;
                        opponentPlayerNr = OpponentPlayerNr;
                    }
                }
                // Default string
                bool usePlayerNrsForBothTeams = false;

                string playerNrString = String.Format("#{0}", homePlayerNr.ToString());
                string opponentNrString = String.Format("#{0}", opponentPlayerNr.ToString());

                if (GetType() == typeof(FaceoffAction))
                {
                    usePlayerNrsForBothTeams = true;
                }
                else if (GetType() == typeof(ShotAction) && ((ShotAction)this).ShotType == ShotType.BLOCK)
                {
                    usePlayerNrsForBothTeams = true;
                }
                if (!usePlayerNrsForBothTeams)
                {
                    playerNrString = String.Format("#{0}", PlayerNr.ToString());
                    opponentNrString = "";
                }


                string missingDataString = "";

                if (GetType() == typeof(FaceoffAction))
                {
                    if (PlayerNr == null || OpponentPlayerNr == null)
                    {
                        missingDataString = "INCOMPLETE";
                    }
                }

                if (GetType() == typeof(ShotAction))
                {
                    if (PlayerNr == null)
                    {
                        missingDataString = "INCOMPLETE";
                    }
                }

                // Period 2, time "1530" and a shot save by PlayerNr 17 of "HOM" with home playing
                // right to left give "2 @1530  SHOT SAVE  HOM <H #17" plus trailing padding.
                return String.Format("{7,-2}@{0,-5} {1,-10} {2} {3} {4,-2} {5,-2} {6}", gtString, _actionDisplayName, TeamShortname, orientationString, playerNrString, opponentNrString, missingDataString, periodString);
            }
        }

        /// <summary>
        /// Distance in yards from the action's rink position to the goal the acting team plays
        /// toward. The rink is 60 × 30 yards, with goals 4 yards in from each end at mid-height.
        /// </summary>
        public double? DistanceToGoal
        {
            get
            {
                double? dist = null;
                int rinkWidthYards = 60;
                int rinkHeightYards = 30;

                Point leftGoal = new Point {X= 4, Y= rinkHeightYards/2 };
                Point rightGoal = new Point { X = rinkWidthYards - 4, Y = rinkHeightYards / 2 };

                // Coordinates are scaled from a 600 × 300 grid. A missing coordinate counts as 0,
                // the rink's edge, rather than making the result null.
                double xInYards = RinkXCoord.HasValue ? (RinkXCoord.Value / 600.0)*rinkWidthYards :0;
                double yInYards = RinkYCoord.HasValue ? (RinkYCoord.Value / 300.0) * rinkHeightYards : 0;

                // Home playing left to right measures to the right goal, and away to the left;
                // both reverse otherwise. A Team that is neither side returns null. E.g.
                // RinkXCoord 300 and RinkYCoord 150 are (30, 15) yards, 26 yards from the right
                // goal at (56, 15).
                if(Team == TeamSide.HOME)
                {
                    if (HomeTeamPlaysFromLeftToRight)
                    {
                        dist = Math.Sqrt(Math.Pow(Math.Abs(xInYards - rightGoal.X), 2) + Math.Pow(Math.Abs(yInYards - rightGoal.Y), 2));
                        
                    }
                    else
                    {
                        dist = Math.Sqrt(Math.Pow(Math.Abs(xInYards - leftGoal.X), 2) + Math.Pow(Math.Abs(yInYards - leftGoal.Y), 2));
                    }
                }
                else if (Team == TeamSide.AWAY)
                {
                    if (!HomeTeamPlaysFromLeftToRight)
                    {
                        dist = Math.Sqrt(Math.Pow(Math.Abs(xInYards - rightGoal.X), 2) + Math.Pow(Math.Abs(yInYards - rightGoal.Y), 2));

                    }
                    else
                    {
                        dist = Math.Sqrt(Math.Pow(Math.Abs(xInYards - leftGoal.X), 2) + Math.Pow(Math.Abs(yInYards - leftGoal.Y), 2));
                    }
                }

                return dist;
            }
        }


        #region Properties

        /// <summary>
        /// Each setter from here on stores and notifies only when the value differs, so assigning
        /// the same value again raises nothing. Listeners and the report receive the literal name
        /// string passed.
        /// </summary>
        public string GametimeMMSS
        {
            get { return _gametimeMMSS; }
            set { if (_gametimeMMSS != value) { _gametimeMMSS = value; RaisePropertyChanged("GametimeMMSS"); } }
        }

        public TeamSide Team
        {
            get { return _team; }
            set { if (_team != value) { _team = value; RaisePropertyChanged("Team"); } }
        }

        public int? PlayerNr
        {
            get { return _playerNr; }
            set { if (_playerNr != value) { _playerNr = value; RaisePropertyChanged("PlayerNr"); } }
        }

        public int? OpponentPlayerNr
        {
            get { return _opponentPlayerNr; }
            set { if (_opponentPlayerNr != value) { _opponentPlayerNr = value; RaisePropertyChanged("OpponentPlayerNr"); } }
        }

        public int? RinkXCoord
        {
            get { return _rinkXCoord; }
            set { if (_rinkXCoord != value) { _rinkXCoord = value; RaisePropertyChanged("RinkXCoord"); } }
        }

        public int? RinkYCoord
        {
            get { return _rinkYCoord; }
            set { if (_rinkYCoord != value) { _rinkYCoord = value; RaisePropertyChanged("RinkYCoord"); } }
        }

        

        /// <summary>
        /// The label properties decode this as a number below 11, 11 to 98 for overtime ("OT") and
        /// 99 for shootout ("SO").
        /// </summary>
        public int? Period
        {
            get { return _period; }
            set { if (_period != value) { _period = value; RaisePropertyChanged("Period"); } }
        }
        /// <summary>
        /// Drives the orientation markers, the order of player numbers in labels and which goal
        /// DistanceToGoal measures to.
        /// </summary>
        public Boolean HomeTeamPlaysFromLeftToRight
        {
            get { return _homeTeamPlaysFromLeftToRight; }
            set { if (_homeTeamPlaysFromLeftToRight != value) { _homeTeamPlaysFromLeftToRight = value; RaisePropertyChanged("HomeTeamPlaysFromLeftToRight"); } }
        }


        public int? PlayerOnIceHome1
        {
            get { return _playerOnIceHome1; }
            set { if (_playerOnIceHome1 != value){ _playerOnIceHome1 = value; RaisePropertyChanged("PlayerOnIceHome1"); } }
        }
        public int? PlayerOnIceHome2
        {
            get { return _playerOnIceHome2; }
            set { if (_playerOnIceHome2 != value) { _playerOnIceHome2 = value; RaisePropertyChanged("PlayerOnIceHome2"); } }
        }
        public int? PlayerOnIceHome3
        {
            get { return _playerOnIceHome3; }
            set { if (_playerOnIceHome3 != value) { _playerOnIceHome3 = value; RaisePropertyChanged("PlayerOnIceHome3"); } }
        }
        public int? PlayerOnIceHome4
        {
            get { return _playerOnIceHome4; }
            set { if (_playerOnIceHome4 != value) { _playerOnIceHome4 = value; RaisePropertyChanged("PlayerOnIceHome4"); } }
        }
        public int? PlayerOnIceHome5
        {
            get { return _playerOnIceHome5; }
            set { if (_playerOnIceHome5 != value) { _playerOnIceHome5 = value; RaisePropertyChanged("PlayerOnIceHome5"); } }
        }
        public int? PlayerOnIceHome6
        {
            get { return _playerOnIceHome6; }
            set { if (_playerOnIceHome6 != value) { _playerOnIceHome6 = value; RaisePropertyChanged("PlayerOnIceHome6"); } }
        }

        public int? PlayerOnIceAway1
        {
            get { return _playerOnIceAway1; }
            set { if (_playerOnIceAway1 != value) { _playerOnIceAway1 = value; RaisePropertyChanged("PlayerOnIceAway1"); } }
        }
        public int? PlayerOnIceAway2
        {
            get { return _playerOnIceAway2; }
            set { if (_playerOnIceAway2 != value) { _playerOnIceAway2 = value; RaisePropertyChanged("PlayerOnIceAway2"); } }
        }
        public int? PlayerOnIceAway3
        {
            get { return _playerOnIceAway3; }
            set { if (_playerOnIceAway3 != value) { _playerOnIceAway3 = value; RaisePropertyChanged("PlayerOnIceAway3"); } }
        }
        public int? PlayerOnIceAway4
        {
            get { return _playerOnIceAway4; }
            set { if (_playerOnIceAway4 != value) { _playerOnIceAway4 = value; RaisePropertyChanged("PlayerOnIceAway4"); } }
        }
        public int? PlayerOnIceAway5
        {
            get { return _playerOnIceAway5; }
            set { if (_playerOnIceAway5 != value) { _playerOnIceAway5 = value; RaisePropertyChanged("PlayerOnIceAway5"); } }
        }
        public int? PlayerOnIceAway6
        {
            get { return _playerOnIceAway6; }
            set { if (_playerOnIceAway6 != value) { _playerOnIceAway6 = value; RaisePropertyChanged("PlayerOnIceAway6"); } }
        }

        public int? CurrentGameStrength
        {
            get { return _currentGameStrength; }
            set { if (_currentGameStrength !=value) { _currentGameStrength = value; RaisePropertyChanged("CurrentGameStrength"); } }
        }

        public Boolean IsDeleted
        {
            get { return _isDeleted; }
            set { if (_isDeleted != value) { _isDeleted = value; RaisePropertyChanged("IsDeleted"); } }
        }

        /// <summary>
        /// Set by the constructor but nullable, so it can be cleared later and still notifies.
        /// </summary>
        public DateTime? Timestamp
        {
            get { return _timestamp; }
            set { if (_timestamp != value) { _timestamp = value; RaisePropertyChanged("Timestamp"); } }
        }

        #endregion
    }
}
