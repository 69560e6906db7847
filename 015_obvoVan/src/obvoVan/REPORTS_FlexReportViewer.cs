using System;
using System.Data;
using System.IO;
using System.Windows.Forms;

namespace obvoVan
{
    public partial class Reports_FlexReportViewer : Form
    {


        interface IFlexReportDescriptor<TRecordset>
        {
            string Name { get; }
            byte[] flxrFile(bool isEnglishUnits);
            TRecordset RecordsetParent { get; }
            TRecordset RecordsetChild { get; }
        }
        
        /// <summary>
        /// Loads the DCP definition for the chosen unit system and renders reportData through it.
        /// ReportName must name a report inside that definition.
        /// </summary>
        public Reports_FlexReportViewer(DataSet reportData, string ReportName, string PCASEVersion, bool isEnglishUnits)
        {
            this.InitializeComponent();

            byte[] flxrBytes;
            if (isEnglishUnits)
            {
                flxrBytes = obvoVan.Properties.Resources.DCPReportEnglish;
            }
            else
            {
                flxrBytes = obvoVan.Properties.Resources.DCPReportMetric;
            }

            using (Stream flxrStream = new MemoryStream(flxrBytes))
            {
                this.FlexReport.Load(flxrStream, ReportName);
            }

            // Index 0 receives the version, so the loaded definition must declare at least one
            // parameter.
            this.FlexReport.Parameters[0].Value = PCASEVersion;

            string tempPath = "";
            // The C1Flex Report looks to the xml_file_name ConnectString as the name of the DataSet.

            // scoped this block with "{}" to isolate variable name
            {
                string reportTempPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "pcase_reports");
            
                if (!System.IO.Directory.Exists(reportTempPath))
                {
                    System.IO.Directory.CreateDirectory(reportTempPath);
                }
                // A new GUID per call gives each viewer its own XML file, so two open viewers do
                // not overwrite each other's data.
                tempPath = System.IO.Path.Combine(reportTempPath, Guid.NewGuid().ToString("N"));

                // Now we have to export the data in the DataSet to XML. The 2nd param specifies including the Schema
                // as opposed to using InferSchema() in the c1flerxreport config instance.
                reportData.WriteXml(tempPath, XmlWriteMode.WriteSchema);

                // separated these lines of code out of the constructor's argument list for readability
                // Set the path to the temp XML data file
                this.FlexReport.DataSources[0].ConnectionString = tempPath;

                // If this is a hierarchical XML data source
                // we have to point all subreports as well 
                foreach (object f in this.FlexReport.Fields)
                {
                    if (f is C1.Win.FlexReport.SubreportField subrep)
                    {
                        subrep.Subreport.DataSources[0].ConnectionString = tempPath;
                    }
                }

                // This is set last so rendering starts only after the main report and every
                // subreport point at the XML file.
                this.c1fvViewer.DocumentSource = this.FlexReport;
            }
        }
    }
}
