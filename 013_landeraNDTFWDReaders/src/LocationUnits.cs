namespace pc07.NDT_FWD_Readers
{
    /// <summary>
    /// Values are explicit and not contiguous: Miles, MilesExt and MilesFeet follow yards as 7, 8
    /// and 9, so inserting a member before them shifts their stored numbers.
    /// </summary>
    public enum LocationUnits : int
    {
        /// <summary>
        /// meter
        /// </summary>
        Meters = 2,
        /// <summary>
        /// kilometer
        /// </summary>
        km=3,
        /// <summary>
        /// US-like format
        /// </summary>
        feet =5,
        /// <summary>
        /// US-like format
        /// </summary>
        yards=6,
        /// <summary>
        /// miles1.miles2.miles3
        /// </summary>
        Miles,
        /// <summary>
        /// miles1.miles2.miles3+feet+metre
        /// </summary>
        MilesExt,
        /// <summary>
        /// miles1.miles2.miles3+feet
        /// </summary>
        MilesFeet
    }
}
