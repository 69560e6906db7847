/*
 * Collects the vehicles of one traffic item; a traffic pattern holds several such items.
 */
using System.Collections.Generic;
using EngineeringModule.Traffic;

namespace EngineeringModule.Traffic
{
    public interface ITrafficItem
    {
        void AddVehicle(IAmAnEMVehicle newVehicle);
        IEnumerable<IAmAnEMVehicle> Vehicles { get; }
    }
}
