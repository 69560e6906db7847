/*
 * Reads a KUAB-style FWD text file in two passes and passes the result to the base parser's
 * newNDTSensor, newNDTStation, newNDTDrop and newNDTDropDeflection calls. The first pass sorts
 * lines by their first character into header properties, table-header lines and station lines. The
 * dashed third table-header line then yields fixed-width column spans, and the titles above those
 * spans locate each field. Header properties set the test date, the plate radius and the sensor
 * list, along with a position mask that keeps the sensors on one side of the plate. Station lines
 * are gathered into FileStation and FileDrop objects keyed by distance and drop number, then
 * written out per station using the first kept station's drop numbers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Text.RegularExpressions;

namespace pc07.NDT_FWD_Readers
{
    public class KUAB_Parser : ParserBase
    {
        /// <summary>
        /// Passes the name "KUAB", low priority and the converter to ParserBase; Converter is what
        /// later turns plate radius, temperatures, loads and deflections into metric.
        /// </summary>
        public KUAB_Parser(IConvertEnglishToMetric Converter) : base("KUAB", parserPriority.Low, Converter) { }
        /// <summary>
        /// Returns a new parser built with the same converter, not this instance.
        /// </summary>
        public override IParser clone() { return new KUAB_Parser(Converter); }

        /// <summary>
        /// The test is case-sensitive, so the caller must pass the first line already upper-cased
        /// for "IKUAB" or "IFWD DATA FILE" to match.
        /// </summary>
        public override bool CanParse(string UCaseFirstLine) { return UCaseFirstLine.Contains("IKUAB") | UCaseFirstLine.Contains("IFWD DATA FILE"); }

        #region The Parse method
        /// <summary>
        /// Single-space separator, always used with RemoveEmptyEntries so that runs of spaces count
        /// as one break.
        /// </summary>
        static char[] splitDelimiters = new char[] { ' ' };

        /// <summary>
        /// One fixed-width column of the station table, found from a run of dashes in the third
        /// table-header line.
        /// </summary>
        private class FileTableColumn
        {
            /// <summary>
            /// Zero-based position among all found columns, which is also the position ElementAt
            /// uses on a cut-up station line.
            /// </summary>
            public int index;
            /// <summary>
            /// Header text above the dashes: first comes from the title row (Station, D0, Air,
            /// ...), second from the next row, which carries units such as lbf or mils, or the word
            /// Cond.
            /// </summary>
            public string first;
            public string second;
            /// <summary>
            /// Character start and length of the dash run, applied to every station line to cut out
            /// this column's value.
            /// </summary>
            public int valueStartIndex;
            public int valueLength;
        }

        /// <summary>
        /// Collects every D line that shares one station distance; later lines for the same
        /// distance overwrite its temperatures, lane, condition and time.
        /// </summary>
        private class FileStation
        {
            public int Distance;
            /// <summary>
            /// One-based order in which the distance was first seen; it is written out as
            /// StationDMI.
            /// </summary>
            public double NumberDouble;
            public string Lane = "";
            public double AirTemp;
            public double PaveTemp;
            public string PvmtCond = "";
            public string TestDate = "";
            public string Time = "";
            public string Latitude = "";
            public string Longitude = "";
            public string Comment = "";

            /// <summary>
            /// Keyed by drop number, so a repeated number on the same station replaces the earlier
            /// drop.
            /// </summary>
            public IDictionary<int, FileDrop> Drops = new Dictionary<int, FileDrop>();
        }

        private class FileDrop
        {
            public int DropNumber;
            public double Load;
            /// <summary>
            /// Holds one entry per counted deflection column, including columns of excluded sensors
            /// and NaN for unreadable text, so that positions line up with useSenseor.
            /// </summary>
            public IList<double> Deflections = new List<double>();
        }
        protected override void Parse(StreamReader sr)
        {
            // Header properties are keyed by the text before the first colon, leading letter
            // included (e.g. "IPlate Radius", "HLane"); a repeated key keeps the last value.
            IDictionary<string, string> propertiesV3 = new Dictionary<string, string>();
            IList<string> fileTableHeader = new List<string>();
            IList<string> fileStations = new List<string>();

            string fL;
            while ((fL = sr.ReadLine()) != null)
            {
                // Dispatch is on the first character; an empty line gives '\0' and, like any
                // letter not listed, is ignored.
                switch (fL.FirstOrDefault())
                {
                    case 'H':
                    case 'I':
                        string[] spitPropsInstring = fL.Split(':');
                        if (spitPropsInstring.Length > 1)
                        {
                            // Only the text between the first and second colon becomes the value,
                            // so anything after a second colon is dropped.
                            propertiesV3[spitPropsInstring[0].Trim()] = spitPropsInstring[1].Trim();
                        }
                        break;
                    // Table-header lines are kept in file order; the first three serve as title
                    // row, unit row and dash rule.
                    case 'J': fileTableHeader.Add(fL); break;
                    case 'C':
                    case 'D':
                    // Data lines (D) and comment lines (C or c) share one list so they are later
                    // handled in file order.
                    case 'c': fileStations.Add(fL); break;
                    case 'E': break; // don't know what this is.
                    case 'F': break; // don't know what this is.
                    case 'G': break; // don't know what this is.
                }
            }

            IList<FileTableColumn> fileTableDash = new List<FileTableColumn>();
            int _chPos = 0, _chCount = 0;
            // Scans the dash rule, turning each run of '-' into a column whose span also cuts the
            // titles from the two header rows. Example: the rule "----- ---" yields spans (0,5)
            // and (6,3) with indexes 0 and 1. With fewer than three J lines this indexing throws.
            for (int _i = 0; _i < fileTableHeader[2].Count(); _i++)
            {
                if (fileTableHeader[2][_i] == '-')
                {
                    if (_chCount == 0)
                    {
                        _chPos = _i;
                    }
                    _chCount++;
                }
                else
                {
                    if (_chCount > 0)
                    {
                        fileTableDash.Add(new FileTableColumn
                        {
                            index = fileTableDash.Count,
                            first = fileTableHeader[0].SubstringWithin(_chPos, _chCount).Trim(),
                            second = fileTableHeader[1].SubstringWithin(_chPos, _chCount).Trim(),
                            valueStartIndex = _chPos,
                            valueLength = _chCount
                        });
                        // Resetting the count lets the next dash start a new column at its own
                        // position.
                        _chCount = 0;
                    }
                }
            }
            // Closes a dash run that reaches the end of the rule, since the loop never meets a
            // non-dash after it.
            if (_chCount > 0)
            {
                fileTableDash.Add(new FileTableColumn
                {
                    index = fileTableDash.Count,
                    first = fileTableHeader[0].SubstringWithin(_chPos, _chCount).Trim(),
                    second = fileTableHeader[1].SubstringWithin(_chPos, _chCount).Trim(),
                    valueStartIndex = _chPos,
                    valueLength = _chCount
                });
            }

            // Header Data
            DateTime _testDate;
            // Accepts day-month-year with dashes or month/day/year with slashes; any other text
            // leaves TestDate as it was.
            if (propertiesV3.ContainsKey("IDate Created") && DateTime.TryParseExact(propertiesV3["IDate Created"], new[] { "dd-MM-yyyy", "MM/dd/yyyy" }, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces, out _testDate))
            {
                TestDate = _testDate;
            }
            // The radius is held in inches and defaults to 5.91 when the property is absent.
            var _twolForce2KN = 5.91;
            if (propertiesV3.ContainsKey("IPlate Radius"))
            {
                var splitData = propertiesV3["IPlate Radius"].Split(splitDelimiters, StringSplitOptions.RemoveEmptyEntries);
                double.TryParse(splitData[0], out _twolForce2KN);
                if (splitData.Count() > 1)
                {
                    var primAGroup = splitData[1];
                    // Normalises to inches before conversion: "15 cm" gives 15 / 2.54 ≈ 5.906 and
                    // "150 mm" gives 150 / 25.4 ≈ 5.906. Any other unit, or none, is taken as
                    // inches.
                    if (primAGroup.Contains("cm"))
                    {
                        _twolForce2KN = _twolForce2KN / 2.54;
                    }
                    else if (primAGroup.Contains("mm"))
                    {
                        _twolForce2KN = _twolForce2KN / 25.4;
                    }
                }
            }
            // double.TryParse leaves 0 on failure, so this also restores the default for
            // unreadable text.
            if (_twolForce2KN == 0)
            {
                _twolForce2KN = 5.91;
            }
            // The stored radius is the inch value passed through Converter.Inch2Millimeter.
            LoadPlateRadius = Converter.Inch2Millimeter(_twolForce2KN);
            var _lane = "";
            if (propertiesV3.ContainsKey("HLane"))
            {
                _lane = propertiesV3["HLane"];
            }

            // Column positions are looked up by their title-row text, with fixed fallbacks:
            // station 0, drop number ("Imp") 1, load 2 and D0 3. Optional fields use -1 to mean
            // the column is absent and is never read.
            var StationOrder = fileTableDash.Where(a => a.first.Equals("Station", System.StringComparison.OrdinalIgnoreCase) | a.first.Equals("Distance", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault()?.index ?? 0;
            var LoadOrder = fileTableDash.Where(a => a.first.Equals("Imp", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault()?.index ?? 1;
            var FileTableLoadUnit = fileTableDash.Where(a => a.first.Equals("Load", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault();
            // Load and D0 units come from the second header row and are empty when the column is
            // missing; they decide the lbf and mils conversions below.
            var FileLoadUnit = FileTableLoadUnit?.second ?? "";
            var LoadCellOrder = FileTableLoadUnit?.index ?? 2;
            var FileTableDeflectionUnit = fileTableDash.Where(a => a.first.Equals("D0", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault();
            var FileDeflectionUnit = FileTableDeflectionUnit?.second ?? "";
            var DeflectionOrder = FileTableDeflectionUnit?.index ?? 3;
            var FileTableAirTemp = fileTableDash.Where(a => a.first.Equals("Air", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault();
            var FileAirTempUnit = FileTableAirTemp?.second ?? "";
            var AirTempOrder = FileTableAirTemp?.index ?? -1;
            var FileTablePaveTemp = fileTableDash.Where(a => a.first.Equals("Pave", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault();
            var FilePaveTempUnit = FileTablePaveTemp?.second ?? "";
            var PaveTempOrder = FileTablePaveTemp?.index ?? -1;
            var LaneOrder = fileTableDash.Where(a => a.first.Equals("Lane", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault()?.index ?? -1;
            // Condition is the one column matched on the second header row instead of the title
            // row.
            var CondOrder = fileTableDash.Where(a => a.second.Equals("Cond", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault()?.index ?? -1;
            var TimeOrder = fileTableDash.Where(a => a.first.Equals("Time", System.StringComparison.OrdinalIgnoreCase))?.FirstOrDefault()?.index ?? -1;

            // sensors
            string sensorDefinitionLine = "";
            // Offsets come from "ISensor Distance", or failing that from "IDistance"; with neither
            // present, or with an empty value, the import stops with an exception.
            if (propertiesV3.ContainsKey("ISensor Distance"))
            {
                sensorDefinitionLine = propertiesV3["ISensor Distance"];
            }
            else if (propertiesV3.ContainsKey("IDistance"))
            {
                sensorDefinitionLine = propertiesV3["IDistance"];
            }
            if (sensorDefinitionLine == "") { throw new System.Exception("Sensor data line not found; cannot import."); };
            var splitData2 = sensorDefinitionLine.Split(splitDelimiters, StringSplitOptions.RemoveEmptyEntries);
            // The last space-separated token is the unit, e.g. "0 200 300 450 mm" gives "mm"; the
            // tokens before it are offsets in that unit.
            var sensorUnits = splitData2.Last();
            /* reading sensor position */

            bool[] sensorShouldBeIncludedInData = new bool[0];
            // Builds a per-sensor mask from the position words. Center sensors are kept only at
            // offset 0, and side sensors are kept only for whichever side is named more often,
            // with ties going to behind. Example: "center behind behind front" over offsets "0 200
            // 300 200" gives [true, true, true, false].
            if (propertiesV3.ContainsKey("ISensor Position"))
            {
                var secondPassPositionData = propertiesV3["ISensor Position"].Split(splitDelimiters, StringSplitOptions.RemoveEmptyEntries);
                var splitCenterSide_sideIsBehind = secondPassPositionData.Count(s => s.Equals("behind", System.StringComparison.CurrentCultureIgnoreCase)) >= secondPassPositionData.Count(s => s.Equals("front", System.StringComparison.CurrentCultureIgnoreCase));
                sensorShouldBeIncludedInData = new bool[secondPassPositionData.Count()];
                for (int i = 0; i < secondPassPositionData.Count(); i++)
                {
                    string data = secondPassPositionData[i];
                    if (data.Equals("center", System.StringComparison.CurrentCultureIgnoreCase))
                    {
                        double distanceFromCenterFlag = -1.0;
                        double.TryParse(splitData2[i], out distanceFromCenterFlag);
                        sensorShouldBeIncludedInData[i] = distanceFromCenterFlag == 0;
                    }
                    else if (data.Equals("behind", System.StringComparison.CurrentCultureIgnoreCase))
                    {
                        sensorShouldBeIncludedInData[i] = splitCenterSide_sideIsBehind;
                    }
                    else if (data.Equals("front", System.StringComparison.CurrentCultureIgnoreCase))
                    {
                        sensorShouldBeIncludedInData[i] = !splitCenterSide_sideIsBehind;
                    }
                    else
                    {
                        sensorShouldBeIncludedInData[i] = false;
                    }
                }
            }
            // Mask parallel to the deflection columns that will be read: true marks a kept sensor,
            // false a sensor whose column is read only to keep later columns aligned.
            IList<bool> sensorShouldBeIncludedInData_3Band = new List<bool>();
            // Multiplier from the sensor unit to millimetres: 1 for mm, 10 for cm, and 25.4 for in
            // or anything unrecognised.
            double filterNormalize = 25.4; // assume in as 'sensorUnits'
            if (sensorUnits.Contains("mm"))
            {
                filterNormalize = 1.0;
            }
            else if (sensorUnits.Contains("cm"))
            {
                filterNormalize = 10.0;
            }
            else if (sensorUnits.Contains("in"))
            {
                filterNormalize = 25.4;
            }
            // Walks every token, unit token included, matching token n to column D{n}. A token
            // without such a column is skipped but still advances the ordinal, and _useSensorCount
            // ends as the number of deflection columns each drop reads.
            int _sensorOrdinal = 0, _useSensorCount = 0;
            foreach (string sensorString in splitData2)
            {
                string sensorName = $"D{_sensorOrdinal}";
                if (fileTableDash.Where(a => a.first.Equals(sensorName, StringComparison.OrdinalIgnoreCase)).FirstOrDefault() != null) // a valid sensor
                {
                    // With no position mask every present column is kept; with a mask, a sensor
                    // beyond the mask's length falls into neither branch and is not counted.
                    if (sensorShouldBeIncludedInData.Length == 0 || sensorShouldBeIncludedInData.Length > _sensorOrdinal && sensorShouldBeIncludedInData[_sensorOrdinal])
                    {
                        sensorShouldBeIncludedInData_3Band.Add(true);
                        double sensorOffset;
                        if (double.TryParse(sensorString, out sensorOffset))
                        {
                            // Example: token "8" with unit "in" makes a sensor at 8 × 25.4 = 203.2
                            // mm with Y offset 0.
                            newNDTSensor(sensorOffset * filterNormalize, 0.0);
                            _useSensorCount++;
                        }
                    }
                    else
                    if (sensorShouldBeIncludedInData.Length > _sensorOrdinal && !sensorShouldBeIncludedInData[_sensorOrdinal])
                    {
                        // Excluded sensors still count, so their deflection columns are read and
                        // later passed over when writing out.
                        sensorShouldBeIncludedInData_3Band.Add(false);
                        _useSensorCount++;
                    }
                }
                _sensorOrdinal++;
            }
            var useSenseor = sensorShouldBeIncludedInData_3Band.ToArray();

            // Stations are keyed by the integer distance from the station column; a null value
            // marks a disregarded station.
            var fileStationDrops = new Dictionary<int, FileStation>();
            // station data
            foreach (var l in fileStations)
            {
                switch (l.First())
                {
                    case 'D':
                        // Cuts every column's span out of the line and trims it, so values arrive
                        // in the same order as the fileTableDash indexes.
                        IEnumerable<string> data = fileTableDash.Select(a => l.SubstringWithin(a.valueStartIndex, a.valueLength).Trim());
                        // A line whose station field is not an integer is skipped entirely.
                        if (Int32.TryParse(data.ElementAt(StationOrder), out int stationDistance))
                        {
                            if (!fileStationDrops.ContainsKey(stationDistance))
                            {
                                // Example: distances 0, 0 and 100 arriving in that order produce
                                // stations numbered 1 and 2, with the second 0 line reusing the
                                // first station.
                                fileStationDrops[stationDistance] = new FileStation() { Distance = stationDistance, NumberDouble = fileStationDrops.Count() + 1, };
                            }
                            var station = fileStationDrops[stationDistance];

                            // -99 remains only when the column is absent; a present but unreadable
                            // value becomes 0 through TryParse.
                            double airTemp = -99.0;
                            if (AirTempOrder >= 0)
                            {
                                double.TryParse(data.ElementAt(AirTempOrder), out airTemp);
                            }
                            double paveTemp = -99.0;
                            if (PaveTempOrder >= 0)
                            {
                                double.TryParse(data.ElementAt(PaveTempOrder), out paveTemp);
                            }
                            // Conversion runs only when the unit text contains F, and a missing
                            // column has empty unit text, so -99 is never converted.
                            if (FileAirTempUnit.Contains("F"))
                            {
                                airTemp = Converter.Fahrenheit2Celsius(airTemp);
                            }
                            if (FilePaveTempUnit.Contains("F"))
                            {
                                paveTemp = Converter.Fahrenheit2Celsius(paveTemp);
                            }
                            station.AirTemp = airTemp;
                            station.PaveTemp = paveTemp;
                            if (LaneOrder >= 0)
                            {
                                station.Lane = data.ElementAt(LaneOrder);
                            }
                            if (CondOrder >= 0)
                            {
                                station.PvmtCond = data.ElementAt(CondOrder);
                            }
                            if (TimeOrder >= 0)
                            {
                                station.Time = data.ElementAt(TimeOrder);
                            }

                            // Every station gets the file-level TestDate, formatted with the
                            // current culture's short date pattern.
                            station.TestDate = TestDate.ToShortDateString();

                            // Load data Drop#, Load,  Deflections
                            if (Int32.TryParse(data.ElementAt(LoadOrder), out int dropNumber))
                            {
                                var loadValue = Double.Parse(data.ElementAt(LoadCellOrder));
                                if (FileLoadUnit.Equals("lbf", System.StringComparison.InvariantCultureIgnoreCase))
                                {
                                    loadValue = Converter.PoundForce2KiloNewton(loadValue);
                                }

                                FileDrop drop = new FileDrop
                                {
                                    DropNumber = dropNumber,
                                    Load = loadValue,
                                };
                                station.Drops[dropNumber] = drop;
                                // Reads _useSensorCount consecutive columns starting at the D0
                                // position. Example: D0 at index 3 with three counted sensors
                                // reads indexes 3, 4 and 5; a line with fewer columns makes
                                // ElementAt throw.
                                for (int sensorOrdinal = 0; sensorOrdinal < _useSensorCount; sensorOrdinal++)
                                {
                                    // Deflection columns are assumed to follow D0 contiguously.
                                    // Unparsable values are stored as NaN so later values stay
                                    // aligned with the sensor mask.
                                    int deflOrderRewind = DeflectionOrder + sensorOrdinal;
                                    double deflectionValue;
                                    if (Double.TryParse(data.ElementAt(deflOrderRewind), out deflectionValue))
                                    {
                                        // Mils go through Converter.Mil2Micrometer; any other unit
                                        // is kept as read.
                                        if (FileDeflectionUnit.Equals("mils", StringComparison.InvariantCultureIgnoreCase))
                                        {
                                            deflectionValue = Converter.Mil2Micrometer(deflectionValue);
                                        }
                                        drop.Deflections.Add(deflectionValue);
                                    }
                                    else
                                    {
                                        drop.Deflections.Add(double.NaN);
                                    }
                                }
                            }
                        }
                        break; // D
                    case 'C':
                    case 'c':
                        // The value is everything after the last colon, and the station number is
                        // the first whitespace token before the first colon that parses as an
                        // integer.
                        string[] splitData3 = l.Split(':');
                        string key = splitData3.First();
                        string value = splitData3.Last();
                        int stationNumber = -1;
                        string[] splitData4 = splitData3[0].Split(splitDelimiters, StringSplitOptions.RemoveEmptyEntries);
                        int _int;
                        // This empty-bodied loop stops at the first integer token. If none parses,
                        // TryParse leaves stationNumber at 0 (or at -1 when there are no tokens),
                        // so the line then attaches only to a station at distance 0.
                        for (_int = 0; _int < splitData4.Count() && !Int32.TryParse(splitData4[_int], out stationNumber); _int++) ;
                        // The number is matched against station distances, and only a station
                        // created by an earlier D line can take the comment; disregarded stations
                        // are skipped.
                        if (fileStationDrops.ContainsKey(stationNumber) && fileStationDrops[stationNumber] != null)
                        {
                            if (value.Contains("$GPGGA"))
                            {
                                // Latitude and longitude are each cut to at most 12 characters. A
                                // failed conversion returns an empty string with no comma, so both
                                // fields keep their old values.
                                string OutPutString = ProcessGPGGA(value);
                                if (OutPutString.Contains(","))
                                {
                                    fileStationDrops[stationNumber].Latitude = OutPutString.Split(',')[0].Length > 12 ? OutPutString.Split(',')[0].Substring(0, 12) : OutPutString.Split(',')[0];
                                    fileStationDrops[stationNumber].Longitude = OutPutString.Split(',')[1].Length > 12 ? OutPutString.Split(',')[1].Substring(0, 12) : OutPutString.Split(',')[1];
                                }
                            }
                            else if (value.Equals("\"DISREGARD\"", StringComparison.OrdinalIgnoreCase))
                            {
                                // The key stays in the dictionary with a null value, so the
                                // station still counts toward the zero-station check but is
                                // skipped on output and ignores later comment lines.
                                fileStationDrops[stationNumber] = null;
                            }
                            else
                            {
                                // A later comment line for the same station replaces the earlier
                                // text.
                                fileStationDrops[stationNumber].Comment = value;
                            }
                        }
                        break; // C
                }
            }

            // for generic FWD data - hard dependency
            if (fileStationDrops.Count() == 0)
            {
                // cannot import
                throw new ArgumentException("Cannot import a file with zero stations.");
            }
            // The drop numbers of the first non-null station decide which drops are written for
            // every station; drops numbered differently elsewhere are not output.
            var drops = fileStationDrops.Values.First(s => s != null).Drops.Keys;
            foreach (FileStation station in fileStationDrops.Values)
            {
                if (station == null)
                {
                    continue;
                }
                var _station = newNDTStation();
                _station.TestDate = station.TestDate;
                _station.TestTime = station.Time;
                _station.Lane = station.Lane;
                _station.Latitude = station.Latitude;
                _station.Longitude = station.Longitude;
                _station.AirTemp = station.AirTemp;
                _station.PavementTemp = station.PaveTemp;
                // StationDMI receives the one-based sequence number, not the distance.
                _station.StationDMI = station.NumberDouble;
                _station.Condition = station.PvmtCond;
                // The raw distance survives only here: distance 150 with comment "patched" gives
                // "150 ft, patched", and with no comment the text ends in "150 ft, ".
                _station.Comments = $"{station.Distance} ft, {station.Comment}";
                foreach (int dropNumber in drops)
                {
                    if (station.Drops.ContainsKey(dropNumber))
                    {
                        var drop = station.Drops[dropNumber];
                        var _drop = newNDTDrop(_station, drop.DropNumber, drop.Load);
                        int sensorIndex = 0;
                        int _useSensorIndex = 0;
                        // Walks the deflections alongside the mask. Excluded positions are passed
                        // over without advancing _useSensorIndex, while a NaN at a kept position
                        // advances it without writing, so each written value carries the index of
                        // the sensor created for it. Example: mask [true, false, true] with values
                        // [NaN, 8, 15] writes only 15, at index 1.
                        foreach (var deflectionValue in drop.Deflections)
                        {
                            if (useSenseor[sensorIndex])
                            {
                                if (!double.IsNaN(deflectionValue))
                                    newNDTDropDeflection(_drop, _useSensorIndex, deflectionValue, _useSensorIndex);
                                _useSensorIndex++;
                            }
                            sensorIndex++;
                        }
                    }
                }
            }
        }
        #endregion

        #region Helper methods for Parse

        /// <summary>
        /// Treats the number as degrees × 100 plus minutes: it divides by 100, keeps the integer
        /// part as degrees and turns the remainder back into minutes, then divides those by 60.
        /// Example: "4807.038" becomes 48.07038, which gives 48 + 7.038 / 60 ≈ 48.1173. Parsing
        /// uses the invariant culture and throws on bad text.
        /// </summary>
        private static double DDMMSSToDecimalDegrees(string data)
        {
            double ddmmss = Convert.ToDouble(data, System.Globalization.CultureInfo.InvariantCulture) / 100.0;
            int degree = (int)ddmmss;
            double minutes = ((ddmmss - degree) * 100.0) / 60.0;
            return degree + minutes;
        }

        // take in the NMEA GPGGA directive and returns the lat,long in decimal degrees
        public string ProcessGPGGA(string data)
        {
            // Reads fields 2 to 5 as latitude, N/S, longitude and E/W, negating the value for S
            // and W, and returns "lat,long" in invariant format. Any exception, such as too few
            // fields or an unreadable number, is traced and yields an empty string, which the
            // caller recognises by the missing comma.
            try
            {
                // Split the directive into its component parts
                string[] gpggaArray = Regex.Split(data, ",");

                double latitude = DDMMSSToDecimalDegrees(gpggaArray[2]);
                Double longitude = 0;

                if (gpggaArray[3] == "S")
                {
                    latitude *= -1;
                }

                longitude = DDMMSSToDecimalDegrees(gpggaArray[4]);
                if (gpggaArray[5] == "W")
                {
                    longitude *= -1;
                }

                return (latitude.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + longitude.ToString(System.Globalization.CultureInfo.InvariantCulture));

            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("Chaos in ProcessGPGGA! " + ex);
                return "";
            }
        }
        #endregion
    }
}
