/*
 * Keeps each ITire value in a plain auto-property with no checks or derived values, so the engine
 * reads exactly what the caller set.
 */
using System;

namespace EngineeringModule.Traffic
{
    /// <summary>
    /// A tire of a Vehicle held in memory.
    /// </summary>
    public class Tire : ITire
    {
        public double x { get; set; }
        public double y { get; set; }
        public double Pressure { get; set; }
        public double ContactArea { get; set; }
        public double PctGW { get; set; }
        public double ShapeRatio { get; set; }
        public Shape Shape { get; set; }
        public Boolean UsePCC { get; set; }
        public Boolean UseESWL { get; set; }
        public Boolean UseACN { get; set; }
        public Boolean UsePCR { get; set; }
        public Boolean UseLED { get; set; }
        public Boolean UseBETA { get; set; }
        /// <summary>
        /// Both Pressure and ContactArea are stored either way; nothing here recomputes one from
        /// the other.
        /// </summary>
        public FixPressureOrContactArea FixTire { get; set; }
        public string ID { get; set; }
    }
}
