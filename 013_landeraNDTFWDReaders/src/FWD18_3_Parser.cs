using System;
using System.Globalization;
using System.IO;

namespace pc07.NDT_FWD_Readers
{
    public class FWD18_3_Parser : DynatestNDTBase
    {
        public FWD18_3_Parser(IConvertEnglishToMetric Converter) 
            :base ("FWD-18.3", parserPriority.Low, Converter)
        {
            
        }

        public override IParser clone()
        {
            return new FWD18_3_Parser(Converter);
        }

        /// <summary>
        /// Fixed-column check needs a first line of at least 30 characters, otherwise it
        /// returns false.
        /// </summary>
        public override bool CanParse(string UCaseFirstLine)
        {
            // Both positions are zero-based; e.g. a line starting with 'S' whose thirtieth
            // character is 'F' matches.
            if ((UCaseFirstLine.Length >= 30) && (UCaseFirstLine[0] == 'S') && (UCaseFirstLine[29] == 'F'))
                return true;
            else
                return false;
        } 

        protected override void Parse(StreamReader sr)
        {
            string line = "";
            float radius = 5.91f;
            int NoOfSensors = 7;
            DateTime testDate = new DateTime();

            TemperatureUnits tUnit = TemperatureUnits.C;
            PressureUnits pUnit = PressureUnits.kPa;
            DistanceUnits dUnit = DistanceUnits.mm;

            // A station exists before any 'S' record, so drop lines that come before the first
            // station attach to this one.
            IAmAnNDTFWDStationRaw NDTStation = newNDTStation();

            while ((line = sr.ReadLine()) != null)
            {
                lineCount++;
                int startOS;
                switch (lineCount)
                {
                    case 1:
                        // Date digits sit as yyyymmdd in columns 11–18: year from 11–14, month
                        // 15–16, day 17–18; a non-numeric or out-of-range value throws out of
                        // Parse.
                        testDate = new DateTime(Int32.Parse(line.Substring(11, 4)), Int32.Parse(line.Substring(15, 2)), Int32.Parse(line.Substring(17, 2)));
                        // Stored on the file through the base TestDate property; the local copy is
                        // reused for each station's date text.
                        TestDate = testDate;
                        break;
                    case 2 :
                        // Only the first character is read, so this header can hold a sensor count
                        // of at most nine.
                        NoOfSensors = Int32.Parse(line[0]+"");
                        break;
                    case 3 :
                        // Fields are six characters wide: radius in columns 0–5, then sensor i in
                        // columns 6+6i; with seven sensors the last offset is columns 42–47, so
                        // the line must be at least 48 characters long.
                        radius = Single.Parse(line.Substring(0, 6), CultureInfo.InvariantCulture);
                        startOS = 6;
                        for (int i = 0; i < NoOfSensors; i++)
                        {
                            xOffSets.Add(Single.Parse(line.Substring(startOS, 6), CultureInfo.InvariantCulture));
                            startOS += 6;
                        }
                        break;
                    case 22: // Units Code is on Line 22
                        // Each single character must be a digit or Int32.Parse throws; the values
                        // put in dummy are only checked, not kept.
                        int dummy = Int32.Parse(line[0] + "");
                        dummy = Int32.Parse(line[1] + "");

                        // Column 1 holds the temperature code, column 9 the pressure code and
                        // column 11 the distance code; each digit is cast straight to its enum
                        // value.
                        tUnit = (TemperatureUnits)Int32.Parse(line[1] + "");
                        dummy = Int32.Parse(line[5] + "");

                        dummy = Int32.Parse(line[9] + "");
                        pUnit = (PressureUnits) Int32.Parse(line[9] + "");
                        dummy = Int32.Parse(line[10] + "");

                        dUnit = (DistanceUnits)Int32.Parse(line[11] + "");

                        if (dUnit == DistanceUnits.inch)
                        {
                            radius = (float)Converter.Inch2Millimeter(radius);
                            for (int i = 0; i < NoOfSensors; i++)
                            {
                                xOffSets[i] = (float)Converter.Inch2Millimeter(xOffSets[i]);
                            }
                        }
                        break;
                    case 28 :
                        // Y offsets use the same six-wide columns starting at 6 and are converted
                        // as they are read, since the units are already known.
                        startOS = 6;
                        for (int i = 0; i < NoOfSensors; i++)
                        {
                            if (dUnit == DistanceUnits.inch)
                                yOffSets.Add((float)Converter.Inch2Millimeter(Single.Parse(line.Substring(startOS, 6), CultureInfo.InvariantCulture)));
                            else
                                yOffSets.Add (Single.Parse(line.Substring(startOS, 6), CultureInfo.InvariantCulture));
                            
                            startOS += 6;
                        }

                        // Sensors are created only now, once both lists are complete; ParserBase
                        // caches the sensor list at the first deflection, so this has to happen
                        // before the first drop line.
                        processSensors(xOffSets, yOffSets);
                        break;
                    default:
                        break;
                }
                if (lineCount >= 37 && line.Length > 0)
                {
                    switch (line[0])
                    {
                        case 'G':
                            // Latitude is columns 8–18 and longitude 19–29; the position applies
                            // to every following station until another 'G' line replaces it.
                            latitude = Single.Parse(line.Substring(8, 11), CultureInfo.InvariantCulture);
                            longitude = Single.Parse(line.Substring(19, 11), CultureInfo.InvariantCulture);
                            break;
                        case 'E':
                            break;
                        case 'S':
                            // Drops are numbered from 1 within each station.
                            dropCount = 1;
                            NDTStation = newNDTStation();
                            NDTStation.StationDMI = Double.Parse(line.Substring(1, 8), CultureInfo.InvariantCulture);

                            // Temperature columns are pavement 13–17, surface 20–22 and air 23–25;
                            // a blank field yields -9999.9, Fahrenheit values become Celsius, and
                            // a blank pavement field falls back to the surface reading.
                            NDTStation.AirTemp = !String.IsNullOrWhiteSpace(line.Substring(23, 3)) ? (tUnit == TemperatureUnits.F ? Converter.Fahrenheit2Celsius(Double.Parse(line.Substring(23, 3).Trim(), CultureInfo.InvariantCulture)) : Double.Parse(line.Substring(23, 3).Trim(), CultureInfo.InvariantCulture)) : -9999.9;
                            NDTStation.SurfaceTemp = !String.IsNullOrWhiteSpace(line.Substring(20, 3)) ? (tUnit == TemperatureUnits.F ? Converter.Fahrenheit2Celsius(Double.Parse(line.Substring(20, 3).Trim(), CultureInfo.InvariantCulture)) : Double.Parse(line.Substring(20, 3).Trim(), CultureInfo.InvariantCulture)) : -9999.9;
                            NDTStation.PavementTemp = !String.IsNullOrWhiteSpace(line.Substring(13, 5)) ? (tUnit == TemperatureUnits.F ? Converter.Fahrenheit2Celsius(Double.Parse(line.Substring(13, 5).Trim(), CultureInfo.InvariantCulture)) : Double.Parse(line.Substring(13, 5).Trim(), CultureInfo.InvariantCulture)) : !String.IsNullOrWhiteSpace(line.Substring(20, 3)) ? (tUnit == TemperatureUnits.F ? Converter.Fahrenheit2Celsius(Double.Parse(line.Substring(20, 3).Trim(), CultureInfo.InvariantCulture)) : Double.Parse(line.Substring(20, 3).Trim(), CultureInfo.InvariantCulture)) : -9999.9;

                            // The remaining station fields are raw text slices: lane 9–12,
                            // condition 18–19, time 28–31; the line must reach column 31 or
                            // Substring throws.
                            NDTStation.Lane = line.Substring(9, 4);
                            NDTStation.Condition = line.Substring(18, 2);
                            NDTStation.TestDate = testDate.ToString("MM/dd/yyyy");
                            NDTStation.TestTime = line.Substring(28, 4);
                            // Coordinates are stored as text cut to at most 12 characters of the
                            // float's string form in the current culture.
                            NDTStation.Latitude = latitude.ToString().Length > 12 ? latitude.ToString().Substring(0, 12) : latitude.ToString();
                            NDTStation.Longitude = longitude.ToString().Length > 12 ? longitude.ToString().Substring(0, 12) : longitude.ToString();
                            break;
                        case '\'':
                            break;
                        case '*':
                            break;
                        default:
                            // Any other first character marks a drop line: load in columns 0–5,
                            // then one six-wide deflection per sensor starting at column 6, with
                            // both load and deflections following the pressure code.
                            float LoadValue = pUnit == PressureUnits.kPa ? Single.Parse(line.Substring(0, 6), CultureInfo.InvariantCulture) : (float)Converter.PoundForcePerSquareInch2KiloPascal(Single.Parse(line.Substring(0, 6), CultureInfo.InvariantCulture));
                            IAmAnNDTFWDDropRaw NDTDrop = newNDTDrop(NDTStation, dropCount, LoadValue);
                            dropCount++;
                            startOS = 6;
                            for (int i = 0; i < NoOfSensors; i++)
                            {
                                double DeflValue = pUnit == PressureUnits.kPa ? Single.Parse(line.Substring(startOS, 6), CultureInfo.InvariantCulture) : (float)Converter.PoundForcePerSquareInch2KiloPascal(Single.Parse(line.Substring(startOS, 6), CultureInfo.InvariantCulture));

                                newNDTDropDeflection(NDTDrop, i, DeflValue, i);
                                startOS += 6;
                            }
                            break;
                    }
                }
            }
        }
    }   
}
