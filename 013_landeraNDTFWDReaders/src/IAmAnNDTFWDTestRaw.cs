/*
 * Contract for one test in a raw file: it finds stations by ID, creates test stations, reports
 * hasLEEP_NDTFWD, and exposes Save and test-level text and metadata.
 */
using System.Collections.Generic;

namespace pc07.NDT_FWD_Readers
{
    public interface IAmAnNDTFWDTestRaw
    {
        IAmAnNDTFWDStationRaw Station(string UID_TestStationStationID);

        bool hasLEEP_NDTFWD();
        void Save();

        IAmAnNDTFWDTestStationRaw newNDTTestStation(string stationUID);

        string TestType { get; set; }
        string Comments { get; set; }
        string XMLtabularData { get; set; }
        string UID_NDTTestFDRUniqueID { get; set; }
        string UID_NDTTestID { get; }
        string UID_NDTTestProjectUID { get; set; }
        /// <summary>
        /// Two read-only views: the test-station entries, each resolving to a Station, and the
        /// stations themselves.
        /// </summary>
        IEnumerable<IAmAnNDTFWDTestStationRaw> TestStations { get; }
        IEnumerable<IAmAnNDTFWDStationRaw> NDTStations { get; }

        string TestName { get; set; }
        double SoftwareVersion { get; set; }
        string TestDate { get; set; }
        string HiddenStationsDrops { get; set; }
    }

}
