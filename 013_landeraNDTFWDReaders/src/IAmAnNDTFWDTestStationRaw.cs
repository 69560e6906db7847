/*
 * Links a test to a station by two string IDs and the resolved Station.
 */
namespace pc07.NDT_FWD_Readers
{
    public interface IAmAnNDTFWDTestStationRaw
    {
        string UID_TestStationID { get; set; }
        string UID_TestStationStationID { get; set; }

        IAmAnNDTFWDStationRaw Station { get; }
    }
}
