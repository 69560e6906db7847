using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.IO;

namespace pc07.NDT_FWD_Readers
{
    public class FWD18_4_Parser : DynatestNDTBase
    {
        public FWD18_4_Parser(IConvertEnglishToMetric Converter)
            : base("FWD-18.4", parserPriority.Low, Converter)
        {
        }

        public override IParser clone()
        {
            return new FWD18_4_Parser(Converter);
        }

        public override bool CanParse(string UCaseFirstLine)
        {
            string[] _lineParts = UCaseFirstLine.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            // The first two tests short-circuit, so Last() is reached only when the line starts
            // with 'R' and therefore has at least one word; any 'F' in that final space-separated
            // word then matches.
            if ((UCaseFirstLine.Length > 0) && (UCaseFirstLine[0] == 'R') && (_lineParts.Last().Contains('F')))
                return true;
            else
                return false;
        }

        protected override void Parse(StreamReader sr)
        {
            float Area = 0;
            int NoOfSensors = 7;
            float radius = 5.91f;
            string line = "";
            DateTime testDate = new DateTime();
            bool isMetric = false;

            List<IAmAnNDTFWDStationRaw> stations = new List<IAmAnNDTFWDStationRaw>();
            IAmAnNDTFWDStationRaw NDTStation = null;

            while ((line = sr.ReadLine()) != null)
            {
                lineCount++;
                int startOS;
                int length;
                switch (lineCount)
                {
                    case 1:
                        try
                        {
                            // Date digits sit as yyyymmdd in columns 11–18; any parse or range
                            // failure falls back to today's date instead of stopping the parse.
                            testDate = new DateTime(Int32.Parse(line.Substring(11, 4)), Int32.Parse(line.Substring(15, 2)), Int32.Parse(line.Substring(17, 2)));
                        }
                        catch (Exception)
                        {
                            testDate = DateTime.Now.Date;
                        } 
                        TestDate = testDate;
                        break;
                    case 2 :
                        NoOfSensors = Int32.Parse(line[0]+"");
                        break;
                    case 3 :
                        // Line length is the only unit signal: under 40 characters selects the
                        // metric layout, 40 or more the English one.
                        if (line.Length < 40)
                        {
                            isMetric = true;
                        }
                        else
                        {
                            isMetric = false;
                        }
                        
                        // Radius is columns 1–4 in both layouts and is stored on the file as read.
                        radius = Single.Parse(line.Substring(1, 4), CultureInfo.InvariantCulture);
                        LoadPlateRadius = radius;
                        // Area is π r² with r divided by 1000; e.g. radius 150 gives 22500 /
                        // 1000000 × π ≈ 0.0707, which dropParseHelper multiplies into metric
                        // loads.
                        Area = (float)(radius * radius / 1000000 * Math.PI);
                        // Metric offsets are four wide starting at column 4 and English ones six
                        // wide starting at column 38; with seven sensors they span columns 4–31 or
                        // 38–79.
                        startOS = isMetric ? 4:38;
                        length = isMetric ? 4:6;

                        for (int i = 0; i < NoOfSensors; i++)
                        {
                            xOffSets.Add(Single.Parse(line.Substring(startOS,length), CultureInfo.InvariantCulture));
                            startOS += length;
                        }
                        break;
                    case 22: // Units Code is on Line 22

                        int dummy1 = Int32.Parse(line[0] + "");
                        dummy1 = Int32.Parse(line[1] + "");
                        dummy1 = Int32.Parse(line[5] + "");
                        dummy1 = Int32.Parse(line[9] + "");
                        dummy1 = Int32.Parse(line[10] + "");
                        dummy1 = Int32.Parse(line[11] + "");
                        
                        break;
                    case 28 :
                        startOS = isMetric ? 4:38;
                        length = isMetric ? 4:6;

                        for (int i = 0; i < NoOfSensors; i++)
                        {
                            yOffSets.Add(Single.Parse(line.Substring(startOS, length), CultureInfo.InvariantCulture));
                            startOS += length;
                        }

                        // English offsets are converted from inches in place by
                        // processSensorsEnglish, which throws if the two lists differ in length;
                        // metric ones go straight to processSensors. Either way, sensors must
                        // exist before the first drop line.
                        if(isMetric) processSensors(xOffSets, yOffSets);
                        else processSensorsEnglish(xOffSets, yOffSets);
                        
                        break;
                    default:
                        break;
                }
                if (lineCount >= 37 && line.Length > 0)
                {
                    switch (line[0])
                    {
                        case 'G':
                            // The position carries over to each later station until the next 'G'
                            // line.
                            latitude = Single.Parse(line.Substring(8, 11), CultureInfo.InvariantCulture);
                            longitude = Single.Parse(line.Substring(19, 11), CultureInfo.InvariantCulture);
                            break;
                        case 'E':
                            break;
                        case 'S':
                            dropCount = 1;

                            NDTStation = newNDTStation();
                            // Drop lines must come after an 'S' line, because NDTStation is null
                            // until then.
                            stations.Add(NDTStation);

                            // DMI is columns 1–8; lane 9–12, condition 18–19 and time 28–31 are
                            // stored as raw text.
                            double DMI = Double.Parse(line.Substring(1, 8), CultureInfo.InvariantCulture);
                            NDTStation.StationDMI = DMI;

                            tempParseHelper(line, NDTStation, isMetric);
                        
                            NDTStation.Lane = line.Substring(9, 4);
                            NDTStation.Condition = line.Substring(18, 2);
                            NDTStation.TestDate = testDate.ToString("MM/dd/yyyy");
                            NDTStation.TestTime = line.Substring(28, 4);
                            // Coordinates are kept as text of at most 12 characters.
                            NDTStation.Latitude = latitude.ToString().Length > 12 ? latitude.ToString().Substring(0, 12) : latitude.ToString();
                            NDTStation.Longitude = longitude.ToString().Length > 12 ? longitude.ToString().Substring(0, 12) : longitude.ToString();
                            break;
                        case '\'':
                            break;
                        case '*':
                            break;
                        default:
                            dropParseHelper(line, NDTStation, NoOfSensors, isMetric, Area);
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Temperatures sit in three adjacent fields: metric starts at 18 with width 3 (pavement
        /// 18–20, surface 21–23, air 24–26); English starts at 32 with width 4 (pavement 32–35,
        /// surface 36–39, air 40–43).
        /// </summary>
        private void tempParseHelper(string line, IAmAnNDTFWDStationRaw station, bool isMetric)
        {
            int SurfaceTempStartOS = isMetric ? 18 : 32;

            int length = isMetric ? 3 : 4;

            int SurfLocation = SurfaceTempStartOS + length;
            int AirLocation = SurfaceTempStartOS + length * 2;
            int PaveLocation = SurfaceTempStartOS;


            // A blank air or surface field reads as 0, and a blank pavement field copies the
            // surface value.
            station.AirTemp = String.IsNullOrEmpty(line.Substring(AirLocation, length).Trim())? 0: Double.Parse(line.Substring(AirLocation,length).Trim(), CultureInfo.InvariantCulture);
            station.SurfaceTemp = String.IsNullOrEmpty(line.Substring(SurfLocation, length).Trim()) ? 0 : Double.Parse(line.Substring(SurfLocation, length).Trim(), CultureInfo.InvariantCulture);
            station.PavementTemp = String.IsNullOrEmpty(line.Substring(PaveLocation, length).Trim()) ? station.SurfaceTemp: Double.Parse(line.Substring(PaveLocation,length).Trim(), CultureInfo.InvariantCulture);
        
            // English values are taken as Fahrenheit, and all three are converted after the
            // fallbacks have been applied.
            if (!isMetric)
            {
                station.AirTemp = Converter.Fahrenheit2Celsius(station.AirTemp.Value);
                station.SurfaceTemp = Converter.Fahrenheit2Celsius(station.SurfaceTemp.Value);
                station.PavementTemp = Converter.Fahrenheit2Celsius(station.PavementTemp.Value);
            }
        }

        private void dropParseHelper(string line, IAmAnNDTFWDStationRaw station, int NoOfDeflectors, bool isMetric, float contactArea)
        {
            // Metric drops have a four-wide load at column 0 and deflections every four columns
            // from 4; English drops have a six-wide load at column 32 and deflections every six
            // columns from 38.
            int dropLocation = isMetric ? 0 : 32;

            int length = isMetric ? 4 : 6;
            
            float LoadValue = Single.Parse(line.Substring(dropLocation, length), CultureInfo.InvariantCulture);

            // An English load is converted from pound-force to kilonewtons, while a metric load is
            // multiplied by the plate area, e.g. 700 × 0.0707 ≈ 49.5.
            if (!isMetric)
            {
                LoadValue = (float)Converter.PoundForce2KiloNewton(LoadValue);
            }
            else
            {
                LoadValue *= contactArea;
            }


            IAmAnNDTFWDDropRaw NDTDrop = newNDTDrop(station, dropCount, LoadValue);
            // Drop numbers count up from 1 within the current station and are reset by each 'S'
            // line.
            dropCount++;
            
            dropLocation += length;

            for (int i = 0; i < NoOfDeflectors; i++)
            {
                float DeflValue = Single.Parse(line.Substring(dropLocation, length), CultureInfo.InvariantCulture);
                if (!isMetric)
                {
                    // English deflections are converted from mils to micrometres; metric ones are
                    // stored as read.
                    DeflValue = (float)Converter.Mil2Micrometer(DeflValue);
                }
                
                
                newNDTDropDeflection(NDTDrop, i, DeflValue, i);
                dropLocation += length;
            }
        }
    }
}
