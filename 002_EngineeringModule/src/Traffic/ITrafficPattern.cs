/*
 * Collects traffic items, each carrying its own vehicles, to make up one traffic pattern.
 */
using System.Collections.Generic;
using EngineeringModule.Traffic;

namespace EngineeringModule.Traffic
{
    public interface ITrafficPattern
    {
        void AddTrafficItem(ITrafficItem newItem);
        IEnumerable<ITrafficItem> Traffic { get; }
    }
}
