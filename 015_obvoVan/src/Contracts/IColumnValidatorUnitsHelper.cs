namespace obvoVan
{
    /// <summary>
    /// Unit conversion for a layer column validator whose limits are held in English units.
    /// </summary>
    public interface IColumnValidatorUnitsHelper
    {
        string uValueUnitForMessage { get; }
        string uValueStringForErrorMessage(double englishValue);
        bool ValueIsInEnglishRange(double uValue, double engMinimumValue, double engMaximumValue);
    }
}
