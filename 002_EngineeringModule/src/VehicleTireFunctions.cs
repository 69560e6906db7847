using System;

namespace EngineeringModule
{
	public static class VehicleTireFunctions
	{
		/// <summary>
		/// All parameters are passed by value, so the changes made to tpress and ifixpressure are
		/// never seen by the caller.
		/// </summary>
		internal static void AdjustTirePressureBasedonVehicleLoad(int ifixpressure, double Vehiclemaxload, Double Vehicleminload, double Vehicleload, double tpct, double tcarea, Double tpress)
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
		}
	}
}
