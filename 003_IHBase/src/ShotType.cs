/*
 * The outcomes a shot can have; tests show GKSAVE printed as SAVE and BLOCK as BLOCKED.
 */
namespace IHBase
{
    public enum ShotType
    {
        GKSAVE,
        MISS,
        BLOCK,
        FANNED,
        GOAL
    }
}
