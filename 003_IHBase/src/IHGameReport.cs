using System;
using System.Collections.Generic;

namespace IHBase
{
    /// <summary>
    /// The report that owns the game actions. Every change an owned action notifies is kept as a
    /// pending change to sync: which object, which property.
    /// </summary>
    public class IHGameReport
    {
        #region Properties
        public List<GameAction> Actions { get; } = new List<GameAction>();
        public List<Tuple<ISyncedObject, string>> PendingChanges { get; } = new List<Tuple<ISyncedObject, string>>();
        #endregion

        #region "Funktionen"
        /// <summary>
        /// The action belongs to this report from now on, so its changes reach the report.
        /// </summary>
        public void AddAction(GameAction action)
        {
            action.GameReport = this;
            Actions.Add(action);
        }

        public void NotifySyncedPropertyChange(ISyncedObject syncedObject, string propertyName)
        {
            PendingChanges.Add(Tuple.Create(syncedObject, propertyName));
        }
        #endregion
    }
}
