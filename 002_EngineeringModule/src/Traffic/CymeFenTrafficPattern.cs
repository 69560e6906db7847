using System.Collections.Generic;
using EngineeringModule.Traffic;

namespace EngineeringModule.Traffic
{
    public interface CymeFenTrafficPattern
    {
        void AddTrafficItem(CymeFenTrafficItem newItem);
        IEnumerable<CymeFenTrafficItem> Traffic { get; }
    }
}
