using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using BRADALIX.DD.Common;
using BRADALIX.DD.Zip;
using System;
using System.IO;
using System.Data;



namespace BRADALIX.DD.vdb4E70
{
    public sealed class ImportE70Tables : E70CommonBase, IImportE70Tables
    {
       // Hide the following variables from the outside world.
        private string mManifestAndDataFilename;
        private IHelpProcessImportData mMainDatabaseHelper;
        private bool mIsDefaultSystemTables;

        public ImportE70Tables(bool IsDefaultSystemTables, string AdditionalInventoryDataDirectory, string E70Filename, string TemporaryDirectoryRoot, IHelpProcessImportData MainDatabaseHelper) : base(AdditionalInventoryDataDirectory, E70Filename, TemporaryDirectoryRoot)
        {
            mIsDefaultSystemTables = IsDefaultSystemTables;
            mMainDatabaseHelper = MainDatabaseHelper;
            // Extract the manifest and data file and anything else that is embedded into the file being loaded

            // Exload everything to a in a shared directory and then remap everthing to the main database
            try
            {
                IZipFile withBlock = new ZipFile(E70Filename);
                withBlock.ExtractAll(TemporaryDirectoryPath, IZipFile.ExtractExistingFileAction.OverwriteSilently);
            }
            catch (Exception ex)
            {
                LogError("Error unzip file. Message:" + ex.Message + "\r\nE70Filename:" + E70Filename + " , TemporaryPath:" + TemporaryDirectoryPath);
            }

            mManifestAndDataFilename = Path.Combine(TemporaryDirectoryPath, "E70Data.vdb4");
            if (!File.Exists(mManifestAndDataFilename))
            {
                LogError("Status message. E70Filename:" + E70Filename + ", TemporaryPath:" + TemporaryDirectoryPath + ", ManifestAndDataFilename" + mManifestAndDataFilename);
            }


            // NOTE: We dont need to do a manifest<->data file integrity check, because if someone is supplying us with a corrupt S04FWDD.e70 file, then they've more problems than that
            LoadManifest(ManifestAndDataFilename);
        }
        bool IImportE70Tables.IsDefaultSystemTables
        {
            get
            {
                return mIsDefaultSystemTables;
            }
        }
        IHelpProcessImportData IImportE70Tables.MainDatabaseHelper
        {
            get
            {
                return mMainDatabaseHelper;
            }
        }
        protected override string ManifestAndDataFilename
        {
            get
            {
                return mManifestAndDataFilename;
            }
        }

        private void LoadManifest(string ManifestAndDataFilename)
        {
            //A product begins with a set of application Ids - one for each application/product within this. BRADALIX.DD is only one such potential applicatin.
            DataSet rsApplications = OpenDatasetCustom("SELECT * FROM E70Manifest_Applications", "");
            foreach (DataRow rApp in rsApplications.Tables[0].Rows)
            {
                ApplicationManifestItem a = new ApplicationManifestItem(rApp["UID_Application"].ToString(), rApp["Name"].ToString(), Conversions.ToDouble(rApp["Version"]));
                base.Manifest.Add(a);

                DataSet rsDatabases = OpenDatasetCustom("SELECT * FROM E70Manifest_Databases WHERE UID_DBApplication ='" + (a.ApplicationUniqueID ?? "").Replace("'", "''") + "'", "");
                foreach (DataRow rDatabase in rsDatabases.Tables[0].Rows)
                {
                    DatabaseManifestItem d = new DatabaseManifestItem(rDatabase["UID_Database"].ToString(), rDatabase["Name"].ToString(), rDatabase["UID_DBApplication"].ToString(), rDatabase["E70DatabaseName"].ToString());
                    a.Databases.Add(d);

                    DataSet rsTables = OpenDatasetCustom("SELECT * FROM E70Manifest_Tables WHERE UID_TableDatabase = '" + (d.UID_Database ?? "").Replace("'", "''") + "'", "");
                    foreach (DataRow r in rsTables.Tables[0].Rows)
                    {
                        TableManifestItem t = new TableManifestItem(r["UID_Table"].ToString(), r["srcTableName"].ToString(), r["SYS_srcUIDFieldName"].ToString(), r["UID_TableDatabase"].ToString(), Conversions.ToInteger(r["OrdinalSequence"]));
                        d.Tables.Add(t);
                    }
                }
            }
        }

        void IImportE70Tables.ImportE70Data(string BusyToken, IRaiseProgressMessages EventSource)
        {
            ((IImportE70Tables)this).MainDatabaseHelper.PreProcessE70File(base.Manifest, this);

            // Pump the data out of embedded files (E70 files) and into our live db.
            foreach (ApplicationManifestItem a in base.Manifest)
            {
                // For each application we have, Load all the databases for that application
                foreach (DatabaseManifestItem d in a.Databases)
                {
                    // For each of the table in each database
                    foreach (TableManifestItem t in d.Tables)
                    {
                        int i = 0;
                        int resultsPerRequest = 1000000;
                        string LastPageHighestValue = "";
                        DataSet rsData;
                        do
                        {
                            i = checked(i + 1);
                            // Raise event to say we are about to start pumping data
                            EventSource.RaiseBusyIncrement(BusyToken, t.srcTableName + "(" + Conversions.ToString(i) + ")");

                            rsData = OpenPagedDataset(a.ApplicationUniqueID, d.DatabaseName, t.srcTableName, t.SYS_srcUIDFieldName.Trim(), LastPageHighestValue, resultsPerRequest);
                            if (rsData.Tables[0].Rows.Count > 0 && Operators.CompareString(t.SYS_srcUIDFieldName.Trim(), "", false) != 0)
                            {
                                LastPageHighestValue = AllowNull.StringValue(rsData.Tables[0].Rows[checked(rsData.Tables[0].Rows.Count - 1)][t.SYS_srcUIDFieldName.Trim()]);
                            }

                            ((IImportE70Tables)this).MainDatabaseHelper.PostDataToMainFile(a.ApplicationUniqueID, d.DatabaseName, t.srcTableName, t.SYS_srcUIDFieldName, rsData.Tables[0]);
                        } while (rsData != null && rsData.Tables[0].Rows.Count == resultsPerRequest && Operators.CompareString(LastPageHighestValue, "", false) != 0);
                    }
                }
            }

            // Migrate anything in the processor specific tables to live tables
            ((IImportE70Tables)this).MainDatabaseHelper.PostProcessE70File(base.Manifest, this);

            // Copy Disk-base Aux files from TemporaryDirectoryPath to AdditionalInventoryDataDirectory
            ((IImportE70Tables)this).MainDatabaseHelper.ImportAdditionalInventoryFiles(TemporaryDirectoryPath);

            // Clean up resources here
            CloseE70File();
            mMainDatabaseHelper.ReleaseResources();
        }
    }
}
