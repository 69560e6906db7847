using System;

namespace EngineeringModule
{
	public static class VehicleTireFunctions
	{
		/// <summary>
		/// Returns the tire pressure adjusted to the vehicle load; below the minimum load the
		/// caller's ifixpressure is set to 1.
		/// </summary>
		internal static double AdjustTirePressureBasedonVehicleLoad(ref int ifixpressure, double Vehiclemaxload, Double Vehicleminload, double Vehicleload, double tpct, double tcarea, Double tpress)
		{
			if (Vehicleload > Vehiclemaxload)
			{
				Double fluidcontentatmaxload = Vehiclemaxload * tpct / 100.0;
				Double fluidvolume = fluidcontentatmaxload / tpress;
				Double fluidcontentatload = Vehicleload * tpct / 100.0;
				Double deltavolume = fluidcontentatload - fluidcontentatmaxload;
				int iflencon = 3;
				// The cube of fluidcontentatload divided by deltavolume scales down the pressure
				// increase. Because Vehicleload is above the maximum here, deltavolume is greater
				// than 0.
				tpress += deltavolume / (fluidvolume + fluidvolume * (Math.Pow((fluidcontentatload / deltavolume), iflencon)));
			}
			else if (Vehicleload < Vehicleminload)
			{
				tpress = Vehicleminload * tpct / 100.0 / tcarea;
				ifixpressure = 1;
			}
			return tpress;
		}
	}
}
