/*
 * Declares English-to-metric conversions; each takes one double in the English unit and returns
 * the metric value, such as Fahrenheit to Celsius.
 */
namespace pc07.NDT_FWD_Readers
{
    public interface IConvertEnglishToMetric
    {
        double Fahrenheit2Celsius(double Fahrenheit);
        double Mil2Micrometer(double MIL);
        double PoundForcePerSquareFoot2KiloPascal(double PoundForcePerSquareFoot);
        double PoundForcePerSquareInch2KiloPascal(double PoundForcePerSquareInch);
        double PoundForce2KiloNewton(double Load);
        double Inch2Millimeter(double Inch);
    }
}
