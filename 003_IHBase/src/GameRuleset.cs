/*
 * Declares an empty class marked serializable; it holds no members or behavior.
 */
namespace IHDbLibrary
{
    [System.Serializable]
    public class GameRuleset
    {
    }
}
