/*
 * Reads a Pavement Deflection Data Exchange file, a text of bracketed section headers each
 * followed by key=value lines. All lines are loaded first, then a single index walks them. Each
 * section handler consumes lines up to the next line containing '[', leaving that header in line
 * for the checks that follow. Only the Device Configuration and Test Location sections feed the
 * base parser: the first sets LoadPlateRadius and creates one sensor per X-axis distance, and the
 * second creates a station with its drops and deflections.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace pc07.NDT_FWD_Readers
{
    public class PDDX : ParserBase
    {
        #region Misc Constructors, Class Properties, and Class Methods

        /// <summary>
        /// Passes the name "PDDX", low priority and the converter to ParserBase.
        /// </summary>
        public PDDX(IConvertEnglishToMetric Converter) : base("PDDX", parserPriority.Low, Converter)
        { }
        public override IParser clone() { return new PDDX(Converter); }
        /// <summary>
        /// The section title is upper-cased here so it compares like with like against the
        /// upper-cased first line.
        /// </summary>
        public override bool CanParse(string UCaseFirstLine) { return UCaseFirstLine.Contains("[Pavement Deflection Data Exchange File]".ToUpper()); }
        #endregion
		#region The Parse method
		protected override void Parse(StreamReader sr)
		{
			// Buffering every line first lets the section handlers step ahead by index.
			List<string> lines = new List<string>();
			string line = "";
			while((line = sr.ReadLine()) != null)
			{
				lines.Add(line);
			}
			int index = 0;
		    int count = lines.Count;

            // Section checks run in the order below within one pass, and a finished handler leaves
            // the next header in line for the checks after it, so sections are expected in this
            // order. A header whose check comes earlier than the section just finished is passed
            // over, because the next pass reads the line after it.
            while (index < count)
            {
                line = lines[index]; index++;

                // lineCount advances once per outer pass, not for lines read inside a section.
                ++lineCount;

                if (Contains(line, "[Pavement Deflection Data Exchange File]"))
                {
                    line = lines[index]; index++;

                    // Each read goes through lines[index], so a section reaching the end of the
                    // file without another bracketed line makes the indexing throw.
                    while (!Contains(line, "["))
                    {
                        string[] _x = line.Split('=');
                        string key = _x[0];
                        if (Contains(key, "PDDXVersionNumber"))
                        {
                            var pddxVersionNumber = _x[1];
                        }
                        if (Contains(key, "DelimiterSymbol"))
                        {
                            var DelimiterSymbol = _x[1];
                        }
                        if (Contains(key, "DecimalSymbol"))
                        {
                            var DecimalSymbol = _x[1];
                        }

                        line = lines[index]; index++;
                    }
                }

                if (Contains(line, "[Operations Information]"))
                {
                    line = lines[index]; index++;

                    while (!line.Contains("["))
                    {
                        string[] splitArray = line.Split('=');
                        string key = splitArray[0];
                        if (key.Contains("FileName"))
                        {
                            var FileName = splitArray[1];
                        }
                        if (key.Contains("EndDate"))
                        {
                            var EndDate = splitArray[1];
                        }

                        line = lines[index]; index++;
                    }
                }

                if (Contains(line, "[Units]"))
                {
                    line = lines[index]; index++;

                    while (!line.Contains("["))
                    {
                        string[] splitArray = line.Split('=');
                        string key = splitArray[0];

                        if (Contains(key, "LoadPlateRadiusUnits"))
                        {
                            var LoadPlateRadiusUnits = splitArray[1];
                        }
                        if (Contains(key, "LoadUnits"))
                        {
                            var LoadUnits = splitArray[1];
                        }
                        if (Contains(key, "DeflectionUnits"))
                        {
                            var DeflectionUnits = splitArray[1];
                        }
                        if (Contains(key, "TemperatureUnits"))
                        {
                            var TemperatureUnits = splitArray[1];
                        }
                        if (Contains(key, "SensorsLocationUnits"))
                        {
                            var SensorsLocationUnits = splitArray[1];
                        }

                        line = lines[index]; index++;
                    }
                }

                if (Contains(line, "[Device Information]"))
                {
                    // summary section only; no parsed data is expected here.
                }

                if (Contains(line, "[Device Configuration]"))
                {
                    line = lines[index]; index++;
                    // Both lists arrive as comma-separated text. The X list is required, since an
                    // empty or unreadable entry makes Double.Parse throw.
                    string values = "";
                    string yValues = "";
                    while (!Contains(line, "["))
                    {
                        string[] _x = line.Split('=');
                        string key = _x[0];
                        if (Contains(key, "LoadPlateRadius"))
                        {
                            // Parsed with the invariant culture and stored as given, with no unit
                            // conversion here.
                            LoadPlateRadius = Double.Parse(_x[1], CultureInfo.InvariantCulture);
                        }
                        if (Contains(key, "NumberOfDeflectionSensors"))
                        {
                            var nSensors = Int32.Parse(_x[1]);
                        }
                        if (Contains(key, "DeflectionSensorXAxisDistances"))
                        {
                            // we need this 
                            values = _x[1];
                        }
                        if (Contains(key, "DeflectionSensorYAxisDistances"))
                        {
                            yValues = _x[1];
                        }
                        if (Contains(key, "NumberOfTemperatureSensors"))
                        {
                            var nTemp = Int32.Parse(_x[1]);
                        }
                        if (Contains(key, "TemperatureSensorUse"))
                        {
                            var useTemp = _x[1];
                        }

                        line = lines[index]; index++;
                    }

                    string[] splitArray = values.Split(',');
                    List<double> doubSensor = new List<double>();
                    foreach (string val in splitArray)
                    {
                        doubSensor.Add(Double.Parse(val, CultureInfo.InvariantCulture));
                    }

                    splitArray = yValues.Split(',');
                    List<double> doubSensor1 = new List<double>();
                    // Unreadable Y entries become 0, and sensors beyond the end of the Y list get
                    // 0 too. Example: X "0,200,300" with Y "0,0" gives sensors (0,0), (200,0) and
                    // (300,0), created in file order.
                    if (yValues != "")
                    {
                        foreach (string val in splitArray)
                        {
                            double yOffset;
                            doubSensor1.Add(Double.TryParse(val, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out yOffset) ? yOffset : 0.0);
                        }
                    }

                    for (int i = 0; i < doubSensor.Count; i++)
                    {
                        newNDTSensor(doubSensor[i], i < doubSensor1.Count ? doubSensor1[i] : 0.0);
                    }
                }

                if (Contains(line, "[Location Identification]"))
                {
                    // summary section only; no parsed data is expected here.
                }

                if (Contains(line, "[Deflection Data]"))
                {
                    // summary section only; no parsed data is expected here.
                }

                // Prefix match, so every numbered [Test Location ...] header starts a new station.
                // The four lines after it are taken by position as location id, axis values,
                // temperature and drop count, each read as the text after '='.
                if (Contains(line, "[Test Location"))
                {
                    line = lines[index]; index++;
                    string locationId = line.Split('=')[1];
                    line = lines[index]; index++;
                    string[] axisValues = line.Split('=');
                    line = lines[index]; index++;
                    var temperature = line.Split('=')[1];
                    line = lines[index]; index++;
                    var nDrops = int.Parse(line.Split('=')[1]);

                    // BELOW THIS POINT WILL BE THE DROP DATA
                    IAmAnNDTFWDStationRaw station = newNDTStation();
                    // The station number is the file's location id.
                    station.StationDMI = Double.Parse(locationId, CultureInfo.InvariantCulture);

                    // Keeps reading until nDrops non-blank lines are taken; blank lines are
                    // skipped without counting, and drops are numbered 1 to nDrops.
                    int i = 1;
                    while (i <= nDrops)
                    {
                        line = lines[index]; index++;
                        if (line.Trim() != "")
                        {
                            string[] _X = line.Split('=');
                            // The text after '=' is a comma list: its first value goes to
                            // newNDTDrop as the third argument, and the rest are deflections.
                            _X = _X[1].Split(',');
                            double deflection1 = Double.Parse(_X[0], CultureInfo.InvariantCulture);
                            var drop = newNDTDrop(station, i, deflection1);

                            for (int j = 1; j < _X.GetLength(0); j++)
                            {
                                double deflection = Double.Parse(_X[j], CultureInfo.InvariantCulture);
                                // Example: "x=40.1,250,180,120" gives a drop with 40.1 and
                                // deflections 250, 180 and 120 at indexes 0 to 2, numbered 1 to 3.
                                newNDTDropDeflection(drop, j - 1, deflection, j);
                            }
                            i++;
                        }
                    }
                }
            }
        }
        #endregion
    }
}
