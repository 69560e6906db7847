/*
 * Declares one tire of a vehicle: its position, pressure, contact area, PctGW, shape and ID, with
 * a Use flag for each kind of calculation and a FixTire setting.
 */
using System;

namespace EngineeringModule.Traffic
{
    public interface ITire
    {
        double x { get; set; }
        double y { get; set; }
        double Pressure { get; set; }
        double ContactArea { get; set; }
        double PctGW { get; set; }
        double ShapeRatio { get; set; }
        Shape Shape { get; set; }
        Boolean UsePCC { get; set; }
        Boolean UseESWL { get; set; }
        Boolean UseACN { get; set; }
        Boolean UsePCR { get; set; }
        Boolean UseLED { get; set; }
        Boolean UseBETA { get; set; }
        FixPressureOrContactArea FixTire { get; set; }
        string ID { get; set; }
    }
}
