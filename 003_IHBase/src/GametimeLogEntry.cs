/*
 * Serializable log record of a game time and period, both strings, with a timestamp.
 */
using System;

namespace IHBase
{
    [Serializable]
    public class GametimeLogEntry
    {
        
        #region Properties
        public string Gametime { get; set; }
        public string Period { get; set; }
        public DateTime Timestamp { get; set; }
        #endregion
    }
}
