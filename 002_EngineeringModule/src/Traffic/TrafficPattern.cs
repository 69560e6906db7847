/*
 * Holds traffic as a two-level collection: a TrafficPattern is a list of traffic items, and each
 * TrafficItem is a list of vehicles. Both classes create their list on first use through a private
 * property. Both expose that same list as a read-only IEnumerable, in the order items were added.
 */
namespace EngineeringModule.Traffic
{
    using System.Collections.Generic;

    public class TrafficPattern : ITrafficPattern
    {
        private IList<ITrafficItem> _trafficItems;

        public void AddTrafficItem(ITrafficItem newItem)
        {
            TrafficItems.Add(newItem);
        }


        /// <summary>
        /// Creates the backing list on first access, so AddTrafficItem and Traffic never see a null
        /// list. Duplicates and nulls are kept as given.
        /// </summary>
        private IList<ITrafficItem> TrafficItems
        {
            get
            {
                if (_trafficItems == null)
                {
                    _trafficItems = new List<ITrafficItem>();
                }

                return _trafficItems;
            }
        }

        public IEnumerable<ITrafficItem> Traffic
        {
            get { return TrafficItems; }
        }
    }

    public class TrafficItem : ITrafficItem
    {
        private IList<IAmAnEMVehicle> _vehicles;

        private IList<IAmAnEMVehicle> MyVehicles
        {
            get
            {
                if (_vehicles == null)
                {
                    _vehicles = new List<IAmAnEMVehicle>();
                }
                return _vehicles;
            }
        }

        public IEnumerable<IAmAnEMVehicle> Vehicles
        {
            get { return MyVehicles; }
        }

        /// <summary>
        /// Appends through MyVehicles, so the first call also creates the list. The new vehicle
        /// goes after any earlier ones.
        /// </summary>
        public void AddVehicle(IAmAnEMVehicle newVehicle)
        {
            MyVehicles.Add(newVehicle);
        }
    }
}
