namespace pc07.NDT_FWD_Readers
{
    /// <summary>
    /// hight priority for PlainText to exclude any other format
    /// </summary>
    public enum parserPriority : int
    {
        /// <summary>
        /// Declared first, so High is 0 and compares lowest; ordering by the integer value puts
        /// High first.
        /// </summary>
        High,

        /// <summary>
        /// for formats that are easy to find (like eof)
        /// </summary>
        Medium,

        /// <summary>
        /// for formats like Dynatest (anything_DFWD.txt).           
        /// They can be ambiguos with other formats like TerrainFWD,
        /// and a "Medium priority format" 
        /// would exclude a Dynatest format.
        /// </summary>
        Low
    }
}
