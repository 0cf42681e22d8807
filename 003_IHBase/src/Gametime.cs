/*
 * Serializable pair of a nullable period number and nullable seconds, set together by the
 * constructor.
 */
using System;

namespace IHBase
{
    [Serializable]
    public class Gametime
    {

        #region Properties
        public int? Period { get; set; }
        public int? Seconds { get; set; }
        #endregion

        #region "Konstruktoren"
        public Gametime(int? period, int? seconds)
        {
            Seconds = seconds;
            Period = period;
        }
        #endregion
    }
}
