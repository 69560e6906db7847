/*
 * Declares two unit enums and the raw data contract that an FWD file import fills. A file holds
 * sensors and stations, a drop points back to its station and holds deflections, and each
 * deflection names its sensor by UID string. New objects come from factory members: newNDTSensor
 * and newNDTStation on the file, and newNDTFWDDropDeflection on a drop.
 */
using System.Collections.Generic;

namespace pc07.NDT_FWD_Readers
{
    public enum DistanceUnits
    {
        mm,
        inch
    }
    public enum DeflectionUnits
    {
        mu,
        mil
    }

    public interface IAmAnNDTFWDFileRaw
    {
        string UID_NDTFileID { get; }

        string FileName { get; set; }

        string UID_NDTFileIDProject { get; set; }

        string UID_NDTFileFDR { get; set; }

        double LoadPlateRadius { get; set; }

        string LoadPlateUnits { get; }

        double engLoadPlateRadius { get; set; }

        double uLoadPlateRadius { get; set; }

        IEnumerable<IAmAnNDTFWDSensorRaw> Sensors { get; }

        int NDTSensors_Count { get; }

        IEnumerable<IAmAnNDTFWDStationRaw> Stations { get; }

        /// <summary>
        /// Looks a station up by its UID string; NDTStationByIndex finds one by position instead.
        /// </summary>
        IAmAnNDTFWDStationRaw Station(string UID);

        IAmAnNDTFWDStationRaw NDTStationByIndex(int Index);

        IAmAnNDTFWDSensorRaw NDTFWDSensor(string UID_DeflectionSensorID);

        void Save();

        /// <summary>
        /// Creates a sensor from its X and Y offsets and returns it.
        /// </summary>
        IAmAnNDTFWDSensorRaw newNDTSensor(double xOffset, double yOffset);

        IAmAnNDTFWDStationRaw newNDTStation();

        void deleteNDTStation(IAmAnNDTFWDStationRaw station);

        int NDTFileAssignedBasins();

        string Data { get; set; }

        string SYS_TestType { get; set; }

        System.DateTime TestDate { get; set; }

        string Comments { get; set; }

        string XMLtabularData { get; set; }

        string HiddenStationsDrops { get; set; }
    }

    public interface IAmAnNDTFWDSensorRaw
    {
        string UID_SensorID { get; set; }

        string UID_SensorFileID { get; set; }

        double XOffset { get; set; }

        double uXOffset { get; set; }

        double engXOffset { get; set; }

        double YOffset { get; set; }

        double uYOffset { get; set; }

        double engYOffset { get; set; }

        string DistanceText { get; }
    }

    public interface IAmAnNDTFWDDropRaw
    {
        IAmAnNDTFWDSensorRaw NDTFWDSensor(string UID_DeflectionSensorID);

        IEnumerable<IAmAnNDTFWDDropDeflectionRaw> DropDeflections { get; }

        /// <summary>
        /// Links the new deflection to a sensor by UID string and records its value and deflection
        /// number.
        /// </summary>
        IAmAnNDTFWDDropDeflectionRaw newNDTFWDDropDeflection(string UID_DeflectionSensorID, double DeflValue, int DeflNumber);

        string UID_StationID { get; set; }

        string UID_DropID { get; set; }

        int DropNumber { get; set; }

        bool RepresentativeBasin { get; set; }

        double uLoadValue { get; set; }

        double engLoadValue { get; set; }

        double LoadValue { get; set; }

        IAmAnNDTFWDStationRaw Station { get; }
    }

    public interface IAmAnNDTFWDDropDeflectionRaw
    {
        string UID_DeflectionID { get; set; }

        string UID_DeflectionDropID { get; set; }

        string UID_DeflectionSensorID { get; set; }

        IAmAnNDTFWDSensorRaw Sensor { get; }

        double DeflValue { get; set; }

        double uDeflValue { get; set; }

        double engDeflValue { get; set; }

        int DeflNumber { get; set; }
    }
}
