/*
 * Maps Boolean to 0 or 1 and back; IntToBoolean treats only exactly 1 as true, so 2 or -1 become
 * false and only 0 and 1 round-trip.
 */
using System;

namespace EngineeringModule
{
    public static class Convert
    {
        public static Int32 BooleanToInt(Boolean value)
        {
            Int32 returnValue = 0;

            if (value)
            {
                returnValue = 1;
            }

            return returnValue;
        }

        public static Boolean IntToBoolean(Int32 value)
        {
            Boolean returnValue = false;

            if (value == 1)
            {
                returnValue = true;
            }

            return returnValue;
        }
    }
}
