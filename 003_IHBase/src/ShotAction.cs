/*
 * A serializable game action that also records what kind of shot it was.
 */
namespace IHBase
{
    [System.Serializable]
    public class ShotAction : GameAction
    {
        #region Properties
        public ShotType ShotType { get; set; }
        #endregion
    }
}
