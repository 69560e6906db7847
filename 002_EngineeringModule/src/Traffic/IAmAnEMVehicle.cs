/*
 * A vehicle: a load range with a standard load, a ground or air type, tires and evaluation points
 * added through AddNew methods, and an ID and name. It extends IComparable, so a list of vehicles
 * can be sorted.
 */
using System;
using System.Collections.Generic;
using EngineeringModule.Traffic;

namespace EngineeringModule.Traffic
{
    public interface IAmAnEMVehicle : IComparable
    {
        double MaxLoad { get; set; }
        double MinLoad { get; set; }
        double StdLoad { get; set; }
        VehicleType VehicleType { get; set; }
        int SurfNum { get; set; }
        int BaseNum { get; set; }
        List<ITire> Tires { get; }
        List<IAmAnEvaluationPoint> EvaluationPoints { get; }
        string ID { get; set; }
        string Name { get; set; }
        IAmAnEvaluationPoint AddNewEvaluationPoint();
        ITire AddNewTire();
    }
}
