namespace pc07.NDT_FWD_Readers
{
    /// <summary>
    /// unita' sforzo applicato alla piastra (kPa, psi)
    /// </summary>
    public enum PressureUnits : int
    {
        /// <summary>
        /// Stored values are fixed at 0 and 1; keep them if data is persisted as integers.
        /// </summary>
        kPa =0,

        psi =1
    }
}
