/*
 * Serializable record of a game official: names, function, nation and an optional jersey number.
 */
using System;

namespace IHBase
{
    [Serializable]
    public class GameOfficial
    {

        #region Properties
        public string Lastname { get; set; }
        public string Firstname { get; set; }
        public string FunctionDescription { get; set; }
        public string Nation { get; set; }
        public int? JerseyNr { get; set; }
        #endregion

        #region Construction
        /// <summary>
        /// Leaves every property null.
        /// </summary>
        public GameOfficial()
        {

        }

        /// <summary>
        /// Copies each argument into the property of the same name.
        /// </summary>
        public GameOfficial(string lastname, string firstname, string functionDescription, string nation, int? jerseyNr)
        {
            Lastname = lastname;
            Firstname = firstname;
            FunctionDescription = functionDescription;
            Nation = nation;
            JerseyNr = jerseyNr;
        }
        #endregion
    }

}
