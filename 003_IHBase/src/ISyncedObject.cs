using System;

namespace IHBase
{
    /// <summary>
    /// An object whose property changes are synced through its report, known by its Guid.
    /// </summary>
    public interface ISyncedObject
    {
        Guid Guid { get; set; }
    }
}
