/*
 * Contract for one station of a raw file: it looks up sensors by ID, creates and deletes drops,
 * and holds station-level text, position, temperatures and the owning File.
 */
using System.Collections.Generic;

namespace pc07.NDT_FWD_Readers
{
    public interface IAmAnNDTFWDStationRaw
    {
        IAmAnNDTFWDSensorRaw NDTFWDSensor(string UID_DeflectionSensorID);

        /// <summary>
        /// Creation takes a drop count and load value and returns the drop; DeleteNDTDrop removes a
        /// drop again.
        /// </summary>
        IAmAnNDTFWDDropRaw newNDTDrop(int dropCount, double LoadValue);

        void DeleteNDTDrop(IAmAnNDTFWDDropRaw drop);

        string Comments { get; set; }

        string XMLtabularData { get; set; }
        string UID_StationFileUID { get; set; }
        string UID_StationID { get; set; }
        /// <summary>
        /// Drops is read-only here, so through this contract the drop set changes only via
        /// newNDTDrop and DeleteNDTDrop.
        /// </summary>
        IEnumerable<IAmAnNDTFWDDropRaw> Drops { get; }
        int NDTDrops_Count { get; }

        double StationDMI { get; set; }

        /// <summary>
        /// Each temperature comes in three nullable variants, so a missing reading stays null
        /// rather than a number.
        /// </summary>
        double? AirTemp { get; set; }
        double? uAirTemp { get; set; }
        double? engAirTemp { get; set; }

        double? SurfaceTemp { get; set; }
        double? uSurfaceTemp { get; set; }
        double? engSurfaceTemp { get; set; }

        double? PavementTemp { get; set; }
        double? uPavementTemp { get; set; }
        double? engPavementTemp { get; set; }

        string Lane { get; set; }
        string Condition { get; set; }
        string TestDate { get; set; }
        string TestTime { get; set; }
        string Latitude { get; set; }
        string Longitude { get; set; }

        IAmAnNDTFWDFileRaw File { get; }
    }

}
