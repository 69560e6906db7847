using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// The weather station label and its information picture (uscEvaluationClimate).
    /// </summary>
    public interface IEvaluationClimateUI
    {
        Label WeatherStationLabel { get; }
        PictureBox WeatherStationPictureBox { get; }
    }
}
