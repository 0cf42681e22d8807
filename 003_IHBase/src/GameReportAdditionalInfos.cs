/*
 * Internal holder of a user id, user name and a roster-modification flag.
 */
namespace IHBase
{
    class GameReportAdditionalInfos
    {
        #region Properties
        public int UserId { get; set; }
        public string UserName { get; set; }
        public bool UserCanModifyPlayerRoster { get; set; }
        #endregion
    }
}
