using System;

namespace IHBase
{
    /// <summary>
    /// Contains the game report data together with the rulesets of the game
    /// </summary>
    [Serializable]
    public class GameReportForEgrep
    {

        #region Properties
        /// <summary>
        /// The report travels as an XML string beside the three ruleset objects of the game.
        /// </summary>
        public string XmlData { get; set; }
        public IHDbLibrary.GameRuleset GameRuleset { get; set; }
        public IHDbLibrary.EncounterRuleset EncounterRuleset { get; set; }
        public IHDbLibrary.PenaltyRuleset PenaltyRuleset { get; set; }
        public Boolean IsIihfLeague { get; set; }

        #endregion
    }
}
