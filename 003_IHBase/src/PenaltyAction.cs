namespace IHBase
{
    [System.Serializable]
    public class PenaltyAction : GameAction
    {
        #region Properties
        /// <summary>
        /// The penalty is signalled but play goes on until the offending team touches the puck.
        /// </summary>
        public bool DelayedCall { get; set; }
        #endregion
    }
}
