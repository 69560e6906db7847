/*
 * Holds the state and helpers that every format parser shares. ParseFile resets the per-file
 * counters and offset lists, records the target file, then calls the subclass's Parse. Subclasses
 * read lines, add sensors through processSensors, and open stations and add drops and deflections
 * through wrapper methods that forward to the target file object. Deflections are linked to
 * sensors by their position in the file's sensor list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace pc07.NDT_FWD_Readers
{
    public abstract class ParserBase : IParser
    {
        /// <summary>
        /// Created empty in the constructor and returned as-is by FindComments and FindStations, so
        /// callers share these dictionary instances.
        /// </summary>
        Dictionary<Int32, string> _comments;
        Dictionary<Int32, string> _stations;
        string _FormatKey;
        IConvertEnglishToMetric _Converter;
        parserPriority _Priority;
        List<IAmAnNDTFWDSensorRaw> _sensors;
        /// <summary>
        /// Target for every created sensor, station and drop; it is set by ParseFile, so the
        /// protected helpers need ParseFile to have run first.
        /// </summary>
        IAmAnNDTFWDFileRaw _ndtFile;

        public abstract IParser clone();      
        public abstract bool CanParse(string UCaseFirstLine);
        protected abstract void Parse(StreamReader sr);

        /// <summary>
        /// Counts the lines read so far; subclasses increment it before handling each line, which
        /// makes the first line number 1.
        /// </summary>
        protected int lineCount;
        /// <summary>
        /// Next drop number for the current station; subclasses reset it to 1 on each station
        /// record.
        /// </summary>
        protected int dropCount = 1;

        protected List<float> xOffSets;
        protected List<float> yOffSets;

        /// <summary>
        /// Last position read; subclasses copy it onto each station until a new position line
        /// changes it.
        /// </summary>
        protected float latitude;
        protected float longitude;


        protected ParserBase(string myFormatKey, parserPriority myPriority, IConvertEnglishToMetric Converter)
        {
            _comments = new Dictionary<int, string>();
            _stations = new Dictionary<int, string>();

            _FormatKey = myFormatKey;
            _Priority = myPriority;
            _Converter = Converter;
        }

        protected IConvertEnglishToMetric Converter
        {
            get { return _Converter; }
        }

        protected bool Contains(string StringToCheck, string searchForThis)
        {
            // Case-insensitive because both strings are uppercased; e.g. Contains("fwd-18", "FWD")
            // is true.
            return (StringToCheck.ToUpper().Contains(searchForThis.ToUpper()));
        }

        public parserPriority Priority
        {
            get { return _Priority; }
        }

        public string FormatKey()
        {
            return _FormatKey;
        }

        protected IAmAnNDTFWDDropRaw newNDTDrop(IAmAnNDTFWDStationRaw NDTStation, int dropCount, double LoadValue)
        {
            // Drop creation is delegated to the station, so numbering within a station is whatever
            // dropCount the caller passes in.
            return NDTStation.newNDTDrop(dropCount, LoadValue);
        }
        protected IAmAnNDTFWDDropDeflectionRaw newNDTDropDeflection(IAmAnNDTFWDDropRaw Drop, int sensorNumber, double DeflValue, int DeflNumber)
        {
            // The integer sensor index is turned into that sensor's UID before the deflection is
            // created.
            return Drop.newNDTFWDDropDeflection(UID_DeflectionSensorID(sensorNumber), DeflValue, DeflNumber);
        }

        /// <summary>
        /// Sensor index maps to sensors in the order the file lists them, cached on first use.
        /// Sensors added after the first deflection are not seen, so all sensors must exist before
        /// any drop is read.
        /// </summary>
        private string UID_DeflectionSensorID(int Index)
        {
            if (_sensors == null)
            {
                _sensors = _ndtFile.Sensors.ToList();
            }
            return _sensors[Index].UID_SensorID;
        }

        public void ParseFile(StreamReader sr, IAmAnNDTFWDFileRaw ndtFile)
        {
            // Reset for each file so that line and drop numbers start fresh, and new offset lists
            // keep sensors from an earlier file from piling up.
            lineCount = 0;
            dropCount = 1;

            latitude = 0;
            longitude = 0;

            xOffSets = new List<float>();
            yOffSets = new List<float>();

            _ndtFile = ndtFile;
            
            // Parse runs on the caller's reader, and ParseFile does not close it.
            Parse(sr);
        }

        protected void processSensors(List<float> xOffSet, List<float> yOffSet)
        {
            try
            {
                // Sensors are created only when both lists have the same length; otherwise none
                // are made and no error is raised, and any exception from the file is printed to
                // the console and swallowed.
                if (xOffSet.Count == yOffSet.Count)
                {
                    for (int j = 0; j < xOffSet.Count; j++)
                    {
                        _ndtFile.newNDTSensor(xOffSet[j], yOffSet[j]);
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Exception: " + ex.Message);
            }
        }

        protected void processSensorsEnglish(List<float> xOffset, List<float> yOffset)
        {
            // Unlike processSensors, this method throws when the lengths do not match.
            if (xOffset.Count != yOffset.Count)
                throw new Exception("xOffset.count != yOffset.count.");

            for (int k = 0; k < xOffset.Count; k++)
            {
                // Converts the caller's lists in place, so after this call the lists passed in
                // hold millimetres.
                xOffset[k] = (float)Converter.Inch2Millimeter(xOffset[k]);
                yOffset[k] = (float)Converter.Inch2Millimeter(yOffset[k]);
            }
            processSensors(xOffset, yOffset);
        }

        protected double LoadPlateRadius
        {
            // Reads and writes go straight through to the file, so the value lives on the file
            // rather than on the parser.
            get { return _ndtFile.LoadPlateRadius; }
            set { _ndtFile.LoadPlateRadius = value; }
        }

        protected DateTime TestDate
        {
            get { return _ndtFile.TestDate; }
            set { _ndtFile.TestDate = value; }
        }

        protected IAmAnNDTFWDSensorRaw newNDTSensor(double xOffset, double yOffset)
        {
            return _ndtFile.newNDTSensor(xOffset, yOffset);
        }

        protected IAmAnNDTFWDStationRaw newNDTStation()
        {
            return _ndtFile.newNDTStation();
        }

        public Dictionary<int, string> FindComments()
        {
            return _comments;
        }

        public Dictionary<int, string> FindStations() {
            return _stations;
        }
    }
}
