/*
 * Computes aircraft classification values for a vehicle at a gross weight, four at a time, one per
 * subgrade category. The ACN methods call FlexibleACN or RigidACN once per category, running the
 * rigid ones concurrently. The ACR methods gather the vehicle's flagged tires and pass them to
 * ACRClassLib in a single call. Every method writes its four results into the caller's array,
 * which must hold at least four elements.
 */
using EngineeringModule.Traffic;
using EngineeringModule.LayerModels;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;

namespace EngineeringModule
{
	// Runs ACN/PCN for airfield mode. Separate solution for highway mode.
	public class ICAO
	{
		public static void CalculateFlexibleACR(IAmAnEMVehicle MyVehicle, double GrossWeight, double[] MyACRs)
		{
			P7EMCalculateACR(MyVehicle, GrossWeight, PavementType.FLEXIBLE, MyACRs);
		}
		public static void CalculateRigidACR(IAmAnEMVehicle MyVehicle, double GrossWeight, double[] MyACRs)
		{
			P7EMCalculateACR(MyVehicle, GrossWeight, PavementType.RIGID, MyACRs);
		}



		/// <summary>
		/// Slot order follows the conditions array: index 0 is HIGH through index 3 ULTRA LOW.
		/// </summary>
		public static void CalculateFlexibleACN(IAmAnEMVehicle MyVehicle, double GrossWeight, double[] MyACNs)
		{
			// Technically, this should be multiplied by 10 to get PCN
			double[] conditions =
			{
				15,	// HIGH
				10,	// MEDIUM
				6,	// LOW
				3	// ULTRA LOW
			};

			int ss;
			for (ss = 0; ss < 4; ss++)
				MyACNs[ss] = FlexibleACN.CalculateFlexibleACN(MyVehicle, GrossWeight, conditions[ss]);
		}

		/// <summary>
		/// Each of the four tasks writes its own slot of MyACNs, so the writes do not overlap. All
		/// four calls share MyVehicle and GrossWeight. Task.WaitAll blocks until every task
		/// finishes and rethrows any failure as an AggregateException.
		/// </summary>
		public static void CalculateRigidACN(IAmAnEMVehicle MyVehicle, double GrossWeight, double[] MyACNs)
		{
			// Microsoft's TASK, nested in Microsoft's .NET Framework 4.0, wants parameters
			// passed by value, not by reference.
			double[] Ks =
			{
				552.58,	// HIGH
				294.72,	// MEDIUM
				147.36,	// LOW
				73.679	// ULTRA LOW
			};

			Task.WaitAll(Task.Factory.StartNew(() => MyACNs[0] = RigidACN.CalculateRigidACN(MyVehicle, GrossWeight, Ks[0])),
			Task.Factory.StartNew(() => MyACNs[1] = RigidACN.CalculateRigidACN(MyVehicle, GrossWeight, Ks[1])),
			Task.Factory.StartNew(() => MyACNs[2] = RigidACN.CalculateRigidACN(MyVehicle, GrossWeight, Ks[2])),
			Task.Factory.StartNew(() => MyACNs[3] = RigidACN.CalculateRigidACN(MyVehicle, GrossWeight, Ks[3])));
		}

		/// <summary>
		/// Tire data is copied into arrays indexed from 1, leaving slot 0 unused, with every tire
		/// in cluster 1. Wp is averaged over the tires, and Phi is the summed Wd divided by
		/// GrossWeight. With no flagged tires nn is 0, and the float average becomes NaN.
		/// </summary>
		public static void P7EMCalculateACR(IAmAnEMVehicle MyVehicle, double GrossWeight, PavementType iPavementType, double[] MyACRs)
		{
			int nn = PassToCoverageRatioFunctions.GetNumberTiresFlagged(MyVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS);

			double[] x = new double[nn];
			double[] y = new double[nn];
			double[] s = new double[nn];
			double[] P = new double[nn];
			double[] Wd = new double[nn];
			double[] Wp = new double[nn];
			int[] AxN = new int[nn];
			PassToCoverageRatioFunctions.GetFlaggedTires(MyVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS, GrossWeight, nn, x, y, s, P, Wd, Wp, AxN);

			int[] Tclust = new int[nn + 1];
			float[] Xloc = new float[nn + 1];
			float[] Yloc = new float[nn + 1];
			float totalTirePressure = 0, totalTireWeight = 0;
			int i;
			for (i = 1; i < nn + 1; i++)
			{
				Xloc[i] = (float)x[i - 1];
				Yloc[i] = (float)y[i - 1];
				Tclust[i] = 1;
				totalTirePressure += (float)Wp[i - 1];
				totalTireWeight += (float)Wd[i - 1];
			}

			float Wp_avg = totalTirePressure / nn;

			// SAME AS CALLER TOTALWT
			float Wg = (float)GrossWeight;

			float Phi = totalTireWeight / (float)GrossWeight;

			ACRClassLib.clsACR acr = new ACRClassLib.clsACR();

			ACRClassLib.clsACR.PavementType ICAOType;
			if (iPavementType == PavementType.FLEXIBLE)
				ICAOType = ACRClassLib.clsACR.PavementType.FLEXIBLE;
			else
				ICAOType = ACRClassLib.clsACR.PavementType.RIGID;

			ACRClassLib.clsACR.ACRdata result;

			result = acr.CalculateACR(ICAOType, Wg, Phi, nn, Wp_avg, Xloc, Yloc, Tclust);

			// Library results 4 down to 1 fill slots 0 to 3; libACR[0] is not read.
			MyACRs[0] = result.libACR[4];
			MyACRs[1] = result.libACR[3];
			MyACRs[2] = result.libACR[2];
			MyACRs[3] = result.libACR[1];
		}
	}
}
