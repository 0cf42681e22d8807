/*
 * Names which of the two teams, home or away, an action belongs to.
 */
namespace IHBase
{
    public enum TeamSide
    {
        HOME,
        AWAY
    }
}
