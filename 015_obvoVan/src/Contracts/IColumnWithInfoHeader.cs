namespace peldeNia
{
    /// <summary>
    /// A grid column whose CustomGridHeaderCell shows a "?" button when the column has a click
    /// action, and an info icon otherwise.
    /// </summary>
    public interface IColumnWithInfoHeader
    {
        bool HasClickAction { get; }
    }
}
