// Stand-in for ComponentOne FlexChart (namespace C1.Chart): the settings types that parts 005 and 014 name.
namespace C1.Chart
{
    /// <summary>
    /// This stub's ChartType has three members, while ComponentOne's also has others such as
    /// Column, Bar and Area.
    /// </summary>
    public enum ChartType { Scatter, Line, LineSymbols }
    public enum Position { None, Left, Top, Right, Bottom, Auto }
    public enum AxisType { X, Y }
    public enum AnimationDirection { X, Y }
    public enum Easing { Linear }
    public enum AnimationType { All, Series, Points }
    public enum AnimationSettings { None, Load, Update, All }
    public enum AxisGroupSeparator { None, Horizontal, Vertical, Grid }
    public enum AxisLabelAlignment { Auto, Left, Center, Right }
    public enum TimeUnits { Years, Months, Days }
    public enum TickMark { None, Outside, Inside, Cross }
    public enum ContentOptions { None, WordWrap, Trim }
    public enum LabelOverlapping { Default, Hide, Show }
    public enum LabelOverlappingOptions { None, OutsidePlotArea, OutsideClusterArea }
    public enum LabelPosition { None, Auto, Left, Top, Right, Bottom, Center }
    public enum Orientation { Auto, Horizontal, Vertical }
    public enum LegendScrollBars { None, Auto }
    public enum TextWrapping { None, Wrap, Truncate }
    public enum SymbolMarker { Circle, Box }
    public enum ElementSizeType { Percentage, Pixel }

    public class ElementSize
    {
        public ElementSizeType SizeType { get; set; } = ElementSizeType.Percentage;
        public double Value { get; set; } = 70;
    }
}
