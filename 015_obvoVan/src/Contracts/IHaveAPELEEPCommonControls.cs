using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// The controls that the APE and LEEP evaluation screens share and that the peldeNia helpers
    /// bind to the selected layer model.
    /// </summary>
    public interface IHaveAPELEEPCommonControls
    {
        RadioButton RigidButton { get; }
        RadioButton FlexibleButton { get; }
        RadioButton UnsurfacedButton { get; }

        Control LayerModelPropetiesContainer { get; }
        Label DepthOfFrostUnitsLabel { get; }

        ComboBox TrafficModeCombo { get; }
        Button ViewCalculatedTrafficButton { get; }
        Label TrafficModeLabel { get; }
        ComboBox ChooseControllingVehicleCombo { get; }
        Label ChooseControllingTrafficLabel { get; }

        Control OverlayCalculationContainer { get; }
        TextBox OverlayFlexStrengthText { get; }
        TextBox OverlayModulusText { get; }
        Label OverlayFlexStrengthUnitsLabel { get; }
        Label OverlayModulusUnitsLabel { get; }
        Button OverlayHelpButton { get; }
    }
}
