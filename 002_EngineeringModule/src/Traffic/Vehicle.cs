using System;
using System.Collections.Generic;

namespace EngineeringModule.Traffic
{
    /// <summary>
    /// A vehicle held in memory for the engine, filled in by the caller from its own vehicle
    /// record; its ACN and ACR come from ICAO.
    /// </summary>
    public class Vehicle : IAmAnEMVehicle
    {
        private readonly List<ITire> _tires = new List<ITire>();
        private readonly List<IAmAnEvaluationPoint> _evaluationPoints = new List<IAmAnEvaluationPoint>();

        public double MaxLoad { get; set; }
        public double MinLoad { get; set; }
        public double StdLoad { get; set; }
        public VehicleType VehicleType { get; set; }
        public int SurfNum { get; set; }
        public int BaseNum { get; set; }
        public List<ITire> Tires { get { return _tires; } }
        public List<IAmAnEvaluationPoint> EvaluationPoints { get { return _evaluationPoints; } }
        public string ID { get; set; }
        public string Name { get; set; }
        public string UniqueID { get; set; }

        public IAmAnEvaluationPoint AddNewEvaluationPoint()
        {
            var point = new EvaluationPoint();
            _evaluationPoints.Add(point);
            return point;
        }

        public ITire AddNewTire()
        {
            var tire = new Tire();
            _tires.Add(tire);
            return tire;
        }

        /// <summary>
        /// Sorts by name.
        /// </summary>
        public int CompareTo(object obj)
        {
            return String.Compare(Name, ((IAmAnEMVehicle)obj).Name);
        }

        /// <summary>
        /// The ACNs at GrossWeight for the subgrade categories HIGH, MEDIUM, LOW and ULTRA LOW, in
        /// that order; likewise below.
        /// </summary>
        public double[] CalculateFlexibleACN(double GrossWeight)
        {
            var result = new double[4];
            ICAO.CalculateFlexibleACN(this, GrossWeight, result);
            return result;
        }

        public double[] CalculateRigidACN(double GrossWeight)
        {
            var result = new double[4];
            ICAO.CalculateRigidACN(this, GrossWeight, result);
            return result;
        }

        public double[] CalculateFlexibleACR(double GrossWeight)
        {
            var result = new double[4];
            ICAO.CalculateFlexibleACR(this, GrossWeight, result);
            return result;
        }

        public double[] CalculateRigidACR(double GrossWeight)
        {
            var result = new double[4];
            ICAO.CalculateRigidACR(this, GrossWeight, result);
            return result;
        }
    }
}
