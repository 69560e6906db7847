using EngineeringModule;
using pc07;
using pc07.UI.Common;
using pcToolsCore;
using SMS04AddIn.ORMapping;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace obvoVan
{
    /// <summary>
    /// Provides control over the UI for the <see cref="DetailedLEResults"/> form, enforcing the rules of the UI and synchronizing
    /// the many components of the UI
    /// </summary>
    class DetailedLEResultsController : pcFormControllerBase<IDataContext>
    {
        /// <summary>
        /// String used in <c>try-catch</c> blocks to identify general form exceptions.
        /// </summary>
        /// <remarks>Must be internal so as to be accessible from the event handler.</remarks>
        internal const string ErrorString = "Detailed LE Results";
        private readonly ILayerSet _layerModel;
        private readonly IAmDaldaraProject _project;
        /// <summary>
        /// Filled lazily by VehiclesAndMasses and then kept, so later traffic edits are not
        /// reflected while this controller lives.
        /// </summary>
        internal IList<Tuple<IVehicle, Mass>> _vehiclesAndMasses;
        private Tuple<IVehicle, Mass> _selectedVehicleAndMass;
        private HashSet<Length> _depthValues;
        private DataTable _results;
        private LayeredElasticSystemImplementations _selectedMethod;

        /// <summary>
        /// Initialize the controller with the project and layer model of interest
        /// </summary>
        /// <param name="project">The <see cref="IAmDaldaraProject"/> which has traffic properties </param>
        /// <param name="layerModel">The <see cref="ILayerSet"/> against which the LE calculations are performed.
        /// The <see cref="IAmDaldaraProject"/> does not have this information because it is possible the user will select an
        /// alternate project layer model, one not actually associated with the <paramref name="project"/>.</param>
        internal DetailedLEResultsController(IAmDaldaraProject project, ILayerSet layerModel)
        {
            _project = project;
            _layerModel = layerModel;
            // YULEA is the starting method until SetSelectedLEMethod is called.
            _selectedMethod = LayeredElasticSystemImplementations.YULEA;
        }

        internal ILayerSet LayerModel => _layerModel;
        /// <summary>
        /// Design layer sets always read their design traffic pattern as individual items. Other
        /// layer sets do so only when the pattern type is exactly "0 - individual"; any other type
        /// yields a single controlling vehicle.
        /// </summary>
        internal IList<Tuple<IVehicle, Mass>> VehiclesAndMasses
        {
            get
            {
                if (_vehiclesAndMasses is null)
                {
                    _vehiclesAndMasses = new List<Tuple<IVehicle, Mass>>();

                    ITrafficPattern pattern;
                    bool isIndividual;
                    if (_layerModel is IDesignLayerset)
                    {
                        pattern = _project.Traffic.PatternsCollection[((IDesignLayerset)_layerModel).UID_DSGNTPUniqueId];
                        isIndividual = true;
                    }
                    else
                    {
                        pattern = _project.Traffic.PatternsCollection[((pcToolsCore.IHaveTraffic)_layerModel).UID_TrafficPattern];
                        isIndividual = pattern.UID_PatternType == "0 - individual";
                    }
                    

                    if (isIndividual)
                    {
                        // use only the vehicle and load to prevent duplicates
                        HashSet<string> uidVehicleLoad = new HashSet<string>();
                        List<Tuple<IVehicle, Mass>> t = new List<Tuple<IVehicle, Mass>>();

                        foreach (ITrafficItem ti in pattern.TrafficCollection)
                        {
                            // The key is the vehicle UID plus the raw load, so repeated traffic
                            // items with the same vehicle and load collapse to the first one seen.
                            string str = string.Format("{0}::{1}", ti.UID_Vehicle, ti.Load);
                            if (!uidVehicleLoad.Contains(str))
                            {
                                uidVehicleLoad.Add(str);
                                t.Add(new Tuple<IVehicle, Mass>(ti.Vehicle, new Mass(ti.Load, false)));
                            }
                        }

                        // The list is ordered by vehicle name, then by gross weight in kips, so
                        // combo indexes follow this order.
                        foreach (Tuple<IVehicle, Mass> v in t.OrderBy(vm => vm.Item1.Name).ThenBy(vm => vm.Item2.Kips))
                        {
                            _vehiclesAndMasses.Add(v);
                        }
                    }
                    else
                    {
                        string vid = "";
                        double theLoad = 0.0;
                        double la = 0.0;
                        // Only vid and theLoad are read back. The layer set chooses which vehicle
                        // controls this pattern.
                        _layerModel.GetControllingVehicleForEvaluation(pattern, ref vid, ref theLoad, ref la);

                        // vid must name a vehicle present in the data context's vehicle list.
                        _vehiclesAndMasses.Add(new Tuple<IVehicle, Mass>(DataContext.Vehicles.Item(vid), new Mass(theLoad, true)));
                    }
                }

                return _vehiclesAndMasses;
            }
        }
        /// <summary>
        /// False when there is no project.
        /// </summary>
        internal bool IsDesign => _project?.SYS_ShowInDesign ?? false;
        internal Tuple<IVehicle, Mass> SelectedVehicleAndMass => _selectedVehicleAndMass;
        /// <summary>
        /// Every setter recalculates at once, so Results always matches the latest vehicle, depths
        /// and method.
        /// </summary>
        internal void SetSelectedVehicleAndMass(Tuple<IVehicle, Mass> selectedItem)
        {
            _selectedVehicleAndMass = selectedItem;
            Recalculate();
        }
        internal void SetEvalDepths(HashSet<Length> values)
        {
            _depthValues = values;
            Recalculate();
        }

        /// <summary>
        /// Current results of calculations
        /// </summary>
        /// <remarks>May be <c>null</c> if no results are yet available. Optionally may also represent an error
        /// in calculations if results cannot be obtained.</remarks>
        internal DataTable Results => _results;
        /// <summary>
        /// Currently selected mathod to perform calculations
        /// </summary>
        internal LayeredElasticSystemImplementations SelectedMethod => _selectedMethod;

        internal void SetSelectedLEMethod(LayeredElasticSystemImplementations whichOne)
        {
            _selectedMethod = whichOne;
            Recalculate();
        }

        /// <summary>
        /// Recalculate the layer results.
        /// </summary>
        /// <remarks>
        /// Recalculation is responsive to the method selected, which is the Linear Elastic method currently in use,
        /// the vehicle and gross weight, and the depth values independently selected. If any of the independent values
        /// are unspecified (for examaple the vehicle and gear loads), <see cref="Results"/> is <c>null</c>; 
        /// otherwise the layer results are calculated.
        /// </remarks>
        internal void Recalculate()
        {
            // Results stays null until a vehicle and at least one depth are set; an empty depth
            // set never reaches the calculation. The layer model must implement
            // ISupportLESystemCalculation, or the cast throws.
            if (_depthValues != null && _selectedVehicleAndMass != null && _depthValues.Count > 0)
            {
                _results = ((ISupportLESystemCalculation)LayerModel).LESystemStressStrainResults(SelectedVehicleAndMass.Item1,
                    SelectedVehicleAndMass.Item2, _depthValues.ToArray(), _selectedMethod);
            }
            else
                _results = null;
        }
    }
}
