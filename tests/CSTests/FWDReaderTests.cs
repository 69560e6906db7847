/*
 * Checks the FWD file parsers from end to end. Each test picks a parser from a file's first line
 * through ParserFactory, then runs ParseFile over the whole text into the in-memory NdtFile,
 * Station, Drop and Deflection classes below, and asserts on what the parser built there. Files
 * come from the Data folder beside the test assembly, and some are edited as strings first so that
 * one case is reached. Every parse goes through Parser, which sets the factory's static Converter
 * first, so English-unit files are converted with EnglishToMetric. Culture tests switch the thread
 * culture only while their action runs.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Threading;
using pc07.NDT_FWD_Readers;
using Xunit;

namespace CSTests
{
    public class FWDReaderTests
    {
        private static string DataPath(string name)
        {
            // LocalPath turns the file URI of CodeBase into a file system path, so Data is looked
            // up beside the test assembly rather than in the current directory.
            return Path.Combine(Path.GetDirectoryName(new Uri(typeof(FWDReaderTests).Assembly.CodeBase).LocalPath), "Data", name);
        }

        /// <summary>Reads a file's text as NDTManager.newFile does.</summary>
        private static NdtFile ReadText(string text, string formatKey)
        {
            // Only the first line decides the parser. The format key is asserted before parsing,
            // so a wrong detection fails here and not later as an odd parse result.
            IParser parser = Parser(new StringReader(text).ReadLine());
            Assert.Equal(formatKey, parser.FormatKey());
            NdtFile file = new NdtFile();
            // The whole text, first line included, is handed to ParseFile as a fresh UTF-8 stream,
            // because ParseFile takes a StreamReader and not a string.
            using (StreamReader reader = new StreamReader(new MemoryStream(Encoding.UTF8.GetBytes(text))))
                parser.ParseFile(reader, file);
            return file;
        }

        private static void InCulture(string name, Action action)
        {
            // The culture is saved so that finally can restore it even when an assertion in the
            // action throws; otherwise a comma-decimal culture would stay on the thread for later
            // tests.
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo(name);
            try { action(); }
            finally { Thread.CurrentThread.CurrentCulture = culture; }
        }

        private static NdtFile Read(string name, string formatKey)
        {
            string path = DataPath(name);
            // File.ReadLines is lazy, so First reads just the first line before the file is opened
            // again in full for ParseFile.
            IParser parser = Parser(File.ReadLines(path).First());
            Assert.Equal(formatKey, parser.FormatKey());
            NdtFile file = new NdtFile();
            using (StreamReader reader = new StreamReader(path))
                parser.ParseFile(reader, file);
            return file;
        }

        private static IParser Parser(string firstLine)
        {
            // Converter is static on the factory and is set before every parser is made, so
            // parsers of English-unit files such as FWD-18.4 convert with these factors, e.g. 12
            // in becomes 304.8 mm.
            ParserFactory.Converter = new EnglishToMetric();
            // The line is upper-cased, so detection here ignores case. When no parser takes the
            // line, the factory yields null, which FirstLineChoosesTheFirstParserThatTakesIt
            // expects for plain text.
            return ParserFactory.Instance.CreateParser(firstLine.ToUpper());
        }

        private static double[] Deflections(IAmAnNDTFWDDropRaw drop)
        {
            // Sorting by sensor offset makes the comparison independent of the order in which the
            // parser added deflections. Rounding to one decimal absorbs conversion noise, e.g. 16
            // mil × 25.4 = 406.4 µm.
            return drop.DropDeflections.OrderBy(d => d.Sensor.XOffset).Select(d => Math.Round(d.DeflValue, 1)).ToArray();
        }

        [Fact]
        public void Fwd183FileReadsItsFixedColumns()
        {
            NdtFile file = Read("fwd18_3.txt", "FWD-18.3");
            // Last is used because the asserted values belong to the file's final station.
            IAmAnNDTFWDStationRaw station = file.Stations.Last();

            Assert.Equal(new DateTime(2024, 3, 15), file.TestDate);
            // These offsets come in as millimetres unchanged, unlike the FWD-18.4 file, whose inch
            // offsets are multiplied by 25.4.
            Assert.Equal(new double[] { 0, 300, 600 }, file.Sensors.Select(s => s.XOffset));
            Assert.Equal(100, station.StationDMI);
            Assert.Equal(new double?[] { 18, 22, 20.5 }, new[] { station.AirTemp, station.SurfaceTemp, station.PavementTemp });
            Assert.Equal("1015", station.TestTime);
            // Single also checks that the station holds exactly one drop.
            Assert.Equal(700, station.Drops.Single().LoadValue);
            Assert.Equal(new double[] { 400, 250, 120 }, Deflections(station.Drops.Single()));
        }

        [Fact]
        public void Fwd184EnglishFileIsConvertedToMetric()
        {
            NdtFile file = Read("fwd18_4.txt", "FWD-18.4");
            IAmAnNDTFWDStationRaw station = file.Stations.Single();
            IAmAnNDTFWDDropRaw drop = station.Drops.Single();

            // Offsets of 12 and 24 in times 25.4 give 304.8 and 609.6 mm. Rounding keeps binary
            // noise out of the equality.
            Assert.Equal(new double[] { 0, 304.8, 609.6 }, file.Sensors.Select(s => Math.Round(s.XOffset, 1)));
            // The empty pavement temperature takes the surface's.
            Assert.Equal(new double?[] { 25, 20, 20 }, new[] { station.AirTemp, station.SurfaceTemp, station.PavementTemp }.Select(t => (double?)Math.Round(t.Value, 1)));
            // Only two decimals are compared, so the tail of the conversion factor does not
            // matter.
            Assert.Equal(40.03, drop.LoadValue, 2);
            // Deflections of 16, 10 and 5 mil times 25.4 give 406.4, 254 and 127 µm.
            Assert.Equal(new[] { 406.4, 254, 127 }, Deflections(drop));
        }

        [Fact]
        public void KuabFileGroupsDropsByStationAndLeavesOutDisregardedStations()
        {
            NdtFile file = Read("kuab.txt", "KUAB");
            IAmAnNDTFWDStationRaw first = file.Stations.First();

            Assert.Equal(150, file.LoadPlateRadius, 6);
            Assert.Equal(new double[] { 0, 300, 600 }, file.Sensors.Select(s => s.XOffset));
            // Drop counts of 2 and 1 show that drops are grouped under their own station and that
            // no entry is made for stations the file marks as disregarded.
            Assert.Equal(new[] { 2, 1 }, file.Stations.Select(s => s.NDTDrops_Count));
            // The station's quoted comment text ends up in Comments. The GPS test below swaps this
            // same text for a GPS sentence.
            Assert.Contains("crack nearby", first.Comments);
            Assert.Equal(20, first.AirTemp.Value, 6);
            Assert.Equal(53.38, first.Drops.Last().LoadValue, 2);
            Assert.Equal(new double[] { 550, 350, 170 }, Deflections(first.Drops.Last()));
        }

        [Fact]
        public void PddxFileReadsDeviceConfigurationAndTestLocations()
        {
            NdtFile file = Read("pddx.txt", "PDDX");
            IAmAnNDTFWDStationRaw station = file.Stations.Single();

            Assert.Equal(150, file.LoadPlateRadius);
            Assert.Equal(new double[] { 0, 0, 0 }, file.Sensors.Select(s => s.YOffset));
            // Loads are listed per drop in file order; the second drop, of 70, is the one whose
            // deflections are checked next.
            Assert.Equal(new double[] { 50, 70 }, station.Drops.Select(d => d.LoadValue));
            Assert.Equal(new double[] { 560, 350, 170 }, Deflections(station.Drops.Last()));
        }

        [Fact]
        public void PddxStationIsNumberedByItsLocationId()
        {
            // Changing only the LocationID value shows that StationDMI is taken from that field
            // and not from the station's place in the file.
            NdtFile file = ReadText(File.ReadAllText(DataPath("pddx.txt")).Replace("LocationID=1", "LocationID=25"), "PDDX");

            Assert.Equal(25, file.Stations.Single().StationDMI);
        }

        [Fact]
        public void PddxDeflectionsGoToTheSensorsInTheOrderTheFileListsThem()
        {
            // Moving the third sensor to -300 would put it first if sorted by offset, so the
            // assertion on the unsorted DropDeflections passes only if values are assigned by list
            // position.
            NdtFile file = ReadText(File.ReadAllText(DataPath("pddx.txt")).Replace("=0,300,600", "=0,300,-300"), "PDDX");

            // Drop2=70.0,560,350,170: the sensor behind the plate, listed last, reads 170.
            Assert.Equal(new double[] { 0, 300, -300 }, file.Stations.Single().Drops.Last().DropDeflections.Select(d => d.Sensor.XOffset));
        }

        [Theory]
        [InlineData("Deflections of runway 2", null)]
        [InlineData("Site 12", null)]
        [InlineData("", null)]
        [InlineData("a,b,c,d,e,ikuab,m5", "FWD-18.2")]
        public void FirstLineChoosesTheFirstParserThatTakesIt(string firstLine, string formatKey)
        {
            // The null-conditional gives null when no parser is found. The last case holds both
            // FWD-style commas and "ikuab", and its FWD-18.2 result shows that the FWD parser is
            // tried before the KUAB one.
            Assert.Equal(formatKey, Parser(firstLine)?.FormatKey());
        }

        [Theory]
        [InlineData("fwd18_3.txt", "FWD-18.3")]
        [InlineData("fwd18_4.txt", "FWD-18.4")]
        public void FwdFileEndingInABlankLineIsRead(string name, string formatKey)
        {
            // The appended newline must not add an empty station or drop: the last station still
            // holds exactly one drop.
            Assert.Single(ReadText(File.ReadAllText(DataPath(name)) + "\n", formatKey).Stations.Last().Drops);
        }

        [Theory]
        [InlineData("fwd18_3.txt", "FWD-18.3")]
        [InlineData("fwd18_4.txt", "FWD-18.4")]
        [InlineData("pddx.txt", "PDDX")]
        public void FileNumbersReadTheSameUnderACommaDecimalCulture(string name, string formatKey)
        {
            // Flattens the plate radius, every sensor offset, and for each drop its load followed
            // by its sorted, rounded deflections into one array, so that a single equality
            // compares every number read.
            Func<NdtFile, double[]> numbers = f => new[] { f.LoadPlateRadius }.Concat(f.Sensors.Select(s => s.XOffset))
                .Concat(f.Stations.SelectMany(s => s.Drops).SelectMany(d => new[] { d.LoadValue }.Concat(Deflections(d)))).ToArray();
            // The expected values come from a read under the thread's current culture. de-DE uses
            // a comma as its decimal separator, so equal results show that the parser's number
            // reading does not follow the culture.
            double[] expected = numbers(Read(name, formatKey));
            InCulture("de-DE", () => Assert.Equal(expected, numbers(Read(name, formatKey))));
        }

        [Fact]
        public void KuabBlankDeflectionCellLeavesOnlyItsOwnSensorOut()
        {
            // Both strings are ten characters long, so the column layout stays intact while the
            // first sensor's 550 cell turns blank.
            NdtFile file = ReadText(File.ReadAllText(DataPath("kuab.txt")).Replace("  550  350", "       350"), "KUAB");
            IAmAnNDTFWDDropRaw drop = file.Stations.First().Drops.Last();

            // Only the sensors at 300 and 600 keep a deflection, so the remaining cells of the row
            // still map to their own sensors instead of shifting left.
            Assert.Equal(new double[] { 300, 600 }, drop.DropDeflections.Select(d => d.Sensor.XOffset));
            Assert.Equal(new double[] { 350, 170 }, Deflections(drop));
        }

        [Theory]
        [InlineData("$GPGGA,123519,4916.45,N,12311.12,W,1,08,0.9,545.4,M,46.9,M,,*47", "49.274166666", "-123.1853333")]
        [InlineData("$GPGGA,123519", "", "")]
        public void KuabGpsCommentGivesTheStationPositionUnderACommaDecimalCulture(string gps, string latitude, string longitude)
        {
            // Under de-DE the position must still be written with a point. In NMEA, 4916.45,N is
            // 49 + 16.45/60 = 49.274166…, and 12311.12,W is -(123 + 11.12/60) = -123.185333…. A
            // sentence cut off after its time gives empty strings.
            InCulture("de-DE", () =>
            {
                // The GPS sentence replaces the station's quoted comment, so the parser finds it
                // where the comment stood.
                IAmAnNDTFWDStationRaw station = ReadText(File.ReadAllText(DataPath("kuab.txt")).Replace("\"crack nearby\"", gps), "KUAB").Stations.First();
                Assert.Equal(new[] { latitude, longitude }, new[] { station.Latitude, station.Longitude });
            });
        }

        [Theory]
        [InlineData("IKUAB\nJ Station\nJ        \nJ -------\n", "Sensor data line not found; cannot import.")]
        [InlineData("IKUAB\nISensor Distance: 0 mm\nJ Station\nJ        \nJ -------\n", "Cannot import a file with zero stations.")]
        public void KuabFileWithoutSensorsOrStationsIsRefused(string content, string message)
        {
            // Both contents must throw with the exact message: the first has no sensor distance
            // line, and the second has a sensor line but no station rows.
            using (StreamReader reader = new StreamReader(new MemoryStream(Encoding.ASCII.GetBytes(content))))
                Assert.Equal(message, Assert.ThrowsAny<Exception>(() => Parser("IKUAB").ParseFile(reader, new NdtFile())).Message);
        }

        /// <summary>
        /// Uses the usual factors: (°F − 32) × 5/9, 25.4 per inch or per mil, and fixed multipliers
        /// for force and pressure; e.g. 77 °F gives (77 − 32) × 5/9 = 25 °C.
        /// </summary>
        private class EnglishToMetric : IConvertEnglishToMetric
        {
            public double Fahrenheit2Celsius(double Fahrenheit) { return (Fahrenheit - 32) * 5 / 9; }
            public double Mil2Micrometer(double MIL) { return MIL * 25.4; }
            public double PoundForcePerSquareFoot2KiloPascal(double PoundForcePerSquareFoot) { return PoundForcePerSquareFoot * 0.04788026; }
            public double PoundForcePerSquareInch2KiloPascal(double PoundForcePerSquareInch) { return PoundForcePerSquareInch * 6.894757; }
            public double PoundForce2KiloNewton(double Load) { return Load * 0.0044482216; }
            public double Inch2Millimeter(double Inch) { return Inch * 25.4; }
        }

        /// <summary>
        /// Collects what the parser creates. Sensors and stations get sequential UIDs S0, S1… and
        /// T0, T1…, and lookups by UID use Single, so an unknown or repeated UID throws instead of
        /// passing unnoticed.
        /// </summary>
        private class NdtFile : IAmAnNDTFWDFileRaw
        {
            private readonly List<IAmAnNDTFWDSensorRaw> _sensors = new List<IAmAnNDTFWDSensorRaw>();
            private readonly List<IAmAnNDTFWDStationRaw> _stations = new List<IAmAnNDTFWDStationRaw>();

            public IEnumerable<IAmAnNDTFWDSensorRaw> Sensors { get { return _sensors; } }
            public IEnumerable<IAmAnNDTFWDStationRaw> Stations { get { return _stations; } }
            public int NDTSensors_Count { get { return _sensors.Count; } }
            public IAmAnNDTFWDSensorRaw NDTFWDSensor(string UID) { return _sensors.Single(s => s.UID_SensorID == UID); }
            public IAmAnNDTFWDStationRaw Station(string UID) { return _stations.Single(s => s.UID_StationID == UID); }
            public IAmAnNDTFWDStationRaw NDTStationByIndex(int Index) { return _stations[Index]; }
            public void deleteNDTStation(IAmAnNDTFWDStationRaw station) { _stations.Remove(station); }
            /// <summary>
            /// No basins are assigned and Save keeps nothing, because the tests only read back what
            /// the parser built in memory.
            /// </summary>
            public int NDTFileAssignedBasins() { return 0; }
            public void Save() { }

            public IAmAnNDTFWDSensorRaw newNDTSensor(double xOffset, double yOffset)
            {
                // The UID is taken from the count before adding, so the first sensor is S0;
                // deflections later find their sensor through this UID.
                _sensors.Add(new Sensor { UID_SensorID = "S" + _sensors.Count, XOffset = xOffset, YOffset = yOffset });
                return _sensors.Last();
            }

            public IAmAnNDTFWDStationRaw newNDTStation()
            {
                // The station keeps this file, so its sensor lookups reach the file's one sensor
                // list.
                _stations.Add(new Station(this) { UID_StationID = "T" + _stations.Count });
                return _stations.Last();
            }

            public string UID_NDTFileID { get; set; }
            public string FileName { get; set; }
            public string UID_NDTFileIDProject { get; set; }
            public string UID_NDTFileFDR { get; set; }
            public double LoadPlateRadius { get; set; }
            public string LoadPlateUnits { get; set; }
            public double engLoadPlateRadius { get; set; }
            public double uLoadPlateRadius { get; set; }
            public string Data { get; set; }
            public string SYS_TestType { get; set; }
            public DateTime TestDate { get; set; }
            public string Comments { get; set; }
            public string XMLtabularData { get; set; }
            public string HiddenStationsDrops { get; set; }
        }

        private class Sensor : IAmAnNDTFWDSensorRaw
        {
            public string UID_SensorID { get; set; }
            public string UID_SensorFileID { get; set; }
            public double XOffset { get; set; }
            public double uXOffset { get; set; }
            public double engXOffset { get; set; }
            public double YOffset { get; set; }
            public double uYOffset { get; set; }
            public double engYOffset { get; set; }
            public string DistanceText { get; set; }
        }

        /// <summary>
        /// Sensor lookups pass up from drop to station to file, so a deflection made on any drop
        /// resolves against the same sensors.
        /// </summary>
        private class Station : IAmAnNDTFWDStationRaw
        {
            private readonly List<IAmAnNDTFWDDropRaw> _drops = new List<IAmAnNDTFWDDropRaw>();

            public Station(IAmAnNDTFWDFileRaw file) { File = file; }

            public IAmAnNDTFWDFileRaw File { get; private set; }
            public IEnumerable<IAmAnNDTFWDDropRaw> Drops { get { return _drops; } }
            public int NDTDrops_Count { get { return _drops.Count; } }
            public IAmAnNDTFWDSensorRaw NDTFWDSensor(string UID) { return File.NDTFWDSensor(UID); }
            public void DeleteNDTDrop(IAmAnNDTFWDDropRaw drop) { _drops.Remove(drop); }

            public IAmAnNDTFWDDropRaw newNDTDrop(int dropCount, double LoadValue)
            {
                // dropCount is stored unchanged as DropNumber.
                _drops.Add(new Drop(this) { DropNumber = dropCount, LoadValue = LoadValue });
                return _drops.Last();
            }

            public string Comments { get; set; }
            public string XMLtabularData { get; set; }
            public string UID_StationFileUID { get; set; }
            public string UID_StationID { get; set; }
            public double StationDMI { get; set; }
            public double? AirTemp { get; set; }
            public double? uAirTemp { get; set; }
            public double? engAirTemp { get; set; }
            public double? SurfaceTemp { get; set; }
            public double? uSurfaceTemp { get; set; }
            public double? engSurfaceTemp { get; set; }
            public double? PavementTemp { get; set; }
            public double? uPavementTemp { get; set; }
            public double? engPavementTemp { get; set; }
            public string Lane { get; set; }
            public string Condition { get; set; }
            public string TestDate { get; set; }
            public string TestTime { get; set; }
            public string Latitude { get; set; }
            public string Longitude { get; set; }
        }

        private class Drop : IAmAnNDTFWDDropRaw
        {
            private readonly List<IAmAnNDTFWDDropDeflectionRaw> _deflections = new List<IAmAnNDTFWDDropDeflectionRaw>();

            public Drop(IAmAnNDTFWDStationRaw station) { Station = station; }

            public IAmAnNDTFWDStationRaw Station { get; private set; }
            public IEnumerable<IAmAnNDTFWDDropDeflectionRaw> DropDeflections { get { return _deflections; } }
            public IAmAnNDTFWDSensorRaw NDTFWDSensor(string UID) { return Station.NDTFWDSensor(UID); }

            public IAmAnNDTFWDDropDeflectionRaw newNDTFWDDropDeflection(string UID_DeflectionSensorID, double DeflValue, int DeflNumber)
            {
                // The sensor is resolved when the deflection is created, which lets Deflections
                // sort by its XOffset. A UID that the file does not hold makes Single throw at
                // this point.
                _deflections.Add(new Deflection { UID_DeflectionSensorID = UID_DeflectionSensorID, Sensor = NDTFWDSensor(UID_DeflectionSensorID), DeflValue = DeflValue, DeflNumber = DeflNumber });
                return _deflections.Last();
            }

            public string UID_StationID { get; set; }
            public string UID_DropID { get; set; }
            public int DropNumber { get; set; }
            public bool RepresentativeBasin { get; set; }
            public double uLoadValue { get; set; }
            public double engLoadValue { get; set; }
            public double LoadValue { get; set; }
        }

        private class Deflection : IAmAnNDTFWDDropDeflectionRaw
        {
            public string UID_DeflectionID { get; set; }
            public string UID_DeflectionDropID { get; set; }
            public string UID_DeflectionSensorID { get; set; }
            public IAmAnNDTFWDSensorRaw Sensor { get; set; }
            public double DeflValue { get; set; }
            public double uDeflValue { get; set; }
            public double engDeflValue { get; set; }
            public int DeflNumber { get; set; }
        }
    }
}
