/*
 * Faceoff game action that adds both teams' player numbers and the winning side.
 */
namespace IHBase
{
    [System.Serializable]
    public class FaceoffAction : GameAction
    {
        #region Properties
        public int HomeTeamPlayerNr { get; set; }
        public int AwayTeamPlayerNr { get; set; }
        public TeamSide WinningTeam { get; set; }
        #endregion
    }
}
