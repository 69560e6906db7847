/*
 * Looks up dowel and joint-spacing requirements for a PCC thickness. It walks ascending thickness
 * bands and writes the chosen band's numbers into the properties of the object passed in. Nothing
 * is returned, so the caller reads the results from Dowel or Joint after the call.
 */
using EngineeringModule.Design;

namespace EngineeringModule
{
    public static class DesignFunctions
	{
        public static void emPCCDowelRequirements(double PCCThickness, DowelsRequirements Dowel) 
        {
            // The first band uses a strict <, so exactly 8.0 falls into the next band. For
            // example, 12.0 passes the 11.5 test and gets length 20, spacing 15 and diameters 1.0
            // to 1.25. A NaN thickness fails every test and lands in the last band.
            if (PCCThickness < 8.0)
            {
                Dowel.MinimumLength = 16.0;
                Dowel.MaximumSpacing = 12.0;
                Dowel.MinimumDiameter = 0.75;
                Dowel.MaximumDiameter = 0.75;
            }
            else if (PCCThickness <= 11.5)
            {
                Dowel.MinimumLength = 16.0;
                Dowel.MaximumSpacing = 12.0;
                Dowel.MinimumDiameter = 1.0;
                Dowel.MaximumDiameter = 1.0;
            }
            else if (PCCThickness <= 15.5)
            {
                Dowel.MinimumLength = 20.0;
                Dowel.MaximumSpacing = 15.0;
                Dowel.MinimumDiameter = 1.0;
                Dowel.MaximumDiameter = 1.25;
            }
            else if (PCCThickness <= 20.5)
            {
                Dowel.MinimumLength = 20.0;
                Dowel.MaximumSpacing = 18.0;
                Dowel.MinimumDiameter = 1.0;
                Dowel.MaximumDiameter = 1.50;
            }
            else if (PCCThickness <= 25.5)
            {
                Dowel.MinimumLength = 24.0;
                Dowel.MaximumSpacing = 18.0;
                Dowel.MinimumDiameter = 2.0;
                Dowel.MaximumDiameter = 2.0;
            }
            else
            {
                Dowel.MinimumLength = 30.0;
                Dowel.MaximumSpacing = 18.0;
                Dowel.MinimumDiameter = 3.0;
                Dowel.MaximumDiameter = 3.0;

            }
        }
        public static void emPCCJointRequriements(double PCCThickness, JointRequirements Joint)
        {
            // The first two bands set the same 15 to 20 spacing; only thicknesses above 12, or
            // NaN, get 20 for both.
            if (PCCThickness <= 9)
            {
                Joint.MinimumSpacing = 15;
                Joint.MaximumSpacing = 20;
            }
            else if (PCCThickness <= 12)
            {
                Joint.MinimumSpacing = 15;
                Joint.MaximumSpacing = 20;
            }
            else
            {
                Joint.MinimumSpacing = 20;
                Joint.MaximumSpacing = 20;
            }
        }
    }
}
