/*
 * Builds an E70 export file by copying an empty manifest and data database from an embedded
 * resource into a temporary directory, filling it with one table per source table, and zipping
 * that directory into the target file. The constructor writes the database and then calls the main
 * helper's AddManifestItems. MakeExportFile walks the manifest's applications, databases and
 * tables. For each table it creates the target table from an empty schema query and copies rows
 * page by page, ordered by the table's UID column. The helper is called for pre- and
 * post-processing, extra inventory files and resource release, and the zip is made last.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using BRADALIX.DD.Common;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using VistaDB;
using VistaDB.DDA;

namespace BRADALIX.DD.vdb4E70
{
    /// <summary>
    /// Exporter role on E70CommonBase, whose members supply the temporary directory, connection,
    /// manifest, table naming, SQL execution, logging and closing.
    /// </summary>
    public sealed class ExportE70Tables : E70CommonBase, IExportE70Tables
    {
        // Create a new E70 File from scratch, when in this role

        private string mManifestAndDataFilename; // Hide this from the outside world.
        /// <summary>
        /// Supplies source datasets and the pre- and post-processing hooks, and is the object
        /// handed back through IExportE70Tables.ExportDataHelper.
        /// </summary>
        private IHelpProcessExportData mMainDatabaseHelper;
        public ExportE70Tables(string AdditionalInventoryDataDirectory, string E70Filename, string TemporaryDirectoryRoot, IHelpProcessExportData MainDatabaseHelper) : base(AdditionalInventoryDataDirectory, E70Filename, TemporaryDirectoryRoot)
        {
            // Must be set before the AddManifestItems call at the end of the constructor.
            mMainDatabaseHelper = MainDatabaseHelper;


            // Extract the manifest into that directory
            mManifestAndDataFilename = Path.Combine(base.TemporaryDirectoryPath, "E70Data.vdb4");

            // The empty manifest database is an embedded resource inside this Project's .Net Assembly (binary resource).
            // Read it out as a binary stream and save it to disk

            Stream input = GetType().Assembly.GetManifestResourceStream("BRADALIX.DD.E70Manifest." + "vdb4");
            FileStream output = File.OpenWrite(mManifestAndDataFilename);
            try
            {
                // Close runs here on success, and the Dispose in finally also covers a failed
                // copy.
                CopyStream(input, output);
                output.Close();
            }
            finally
            {
                if (output != null)
                    ((IDisposable)output).Dispose();
            }

            // Called only after the data file has been written, and passes this exporter to the
            // helper.
            mMainDatabaseHelper.AddManifestItems((IExportE70Tables)this);
        }

        /// <summary>
        /// The helper is exposed only through the interface, not as a public member.
        /// </summary>
        IHelpProcessExportData IExportE70Tables.ExportDataHelper
        {
            get
            {
                return mMainDatabaseHelper;
            }
        }
        /// <summary>
        /// Points the base class at the copy in the temporary directory instead of any other file.
        /// </summary>
        protected override string ManifestAndDataFilename
        {
            get
            {
                return mManifestAndDataFilename;
            }
        }

        /// <summary>
        /// Copies input to output in chunks of up to 8193 bytes until Read returns 0.
        /// </summary>
        private void CopyStream(Stream input, Stream output)
        {
            byte[] buffer = new byte[8192 + 1];
            // Any positive start value only lets the first read happen; after the last data chunk,
            // a zero-byte read ends the loop after a zero-length write.
            int bytesRead = 1024;
            while ((bytesRead > 0))
            {
                bytesRead = input.Read(buffer, 0, buffer.Length);
                output.Write(buffer, 0, bytesRead);
            }

        }
        /// <summary>
        /// Copies every row of one source table into the E70 table TableName, which must already
        /// exist. Column names and types come from dsData, the empty schema dataset. Rows come from
        /// repeated paged queries ordered by the table's UID column, and each page starts after the
        /// last UID written.
        /// </summary>
        private void PostDataToE70File(string UID_Database, TableManifestItem TableDefinition, DataSet dsData, string ApplicationUniqueID, string TableName)
        {
            IVistaDBTable NewE70Table = null;
            try
            {
                NewE70Table = base.ConnectionDB.OpenTable(TableName, true, false);
                // Columns are taken from the schema dataset, not from each page, so every page
                // must contain these column names.
                DataColumnCollection colsData = dsData.Tables[0].Columns;

                // Maps each column name to its lower-cased CLR type name, so System.Int32 gives
                // int32, which selects the Put call below.
                Dictionary<string, string> StringDataType = new Dictionary<string, string>();
                foreach (DataColumn c in colsData)
                    StringDataType.Add(c.ColumnName, c.DataType.Name.ToLower());

                // Each query fetches up to 1000000 rows.
                int PageSize = 1000000;
                // Empty for the first page; afterwards it holds the UID of the last row written.
                string StartAfterUID = "";
                DataSet rsData;
                // The loop ends when StartAfterUID is empty or when a page has no rows, so a full
                // pass over a non-empty table ends with one extra query that returns nothing.
                do
                {
                    rsData = OpenPagedDatasetForMainDatabase(ApplicationUniqueID, UID_Database, TableDefinition.srcTableName, TableDefinition.SYS_srcUIDFieldName, StartAfterUID, PageSize);
                    foreach (DataRow r in rsData.Tables[0].Rows)
                    {
                        NewE70Table.Insert();
                        // After each column is written, the column named SYS_srcUIDFieldName
                        // updates StartAfterUID, so once the row is done it holds that row's UID
                        // as text.
                        foreach (DataColumn c in colsData)
                        {
                            string colName = c.ColumnName;
                            string colType = StringDataType[colName];
                            // Column types that match no case below are not written for the row.
                            switch (colType)
                            {
                                case "string":
                                    {
                                        NewE70Table.PutString(colName, AllowNull.StringValue(r[colName]));
                                        break;
                                    }

                                case "boolean":
                                    {
                                        NewE70Table.PutBoolean(colName, AllowNull.BooleanValue(r[colName]));
                                        break;
                                    }

                                case "datetime":
                                    {
                                        NewE70Table.PutDateTime(colName, AllowNull.DateValue(r[colName]));
                                        break;
                                    }

                                case "single":
                                    {
                                        NewE70Table.PutSingle(colName, AllowNull.SingleValue(r[colName]));
                                        break;
                                    }

                                case "double":
                                    {
                                        NewE70Table.PutDouble(colName, AllowNull.DoubleValue(r[colName]));
                                        break;
                                    }

                                case "int32":
                                    {
                                        NewE70Table.PutInt32(colName, AllowNull.IntegerValue(r[colName]));
                                        break;
                                    }

                                case "decimal":
                                    {
                                        NewE70Table.PutDecimal(colName, AllowNull.DecimalValue(r[colName]));
                                        break;
                                    }

                                case "int16":
                                    {
                                        NewE70Table.PutInt16(colName, AllowNull.ShortValue(r[colName]));
                                        break;
                                    }

                                case "int64":
                                    {
                                        // Int64 and Guid do not go through AllowNull: only DBNull
                                        // maps to 0 or Guid.Empty, and the Guid case unboxes
                                        // directly, so any other value must already be a Guid or
                                        // the cast throws.
                                        NewE70Table.PutInt64(colName, r[colName] is DBNull ? 0L : Conversions.ToLong(r[colName]));
                                        break;
                                    }

                                case "byte":
                                    {
                                        NewE70Table.PutByte(colName, AllowNull.ByteValue(r[colName]));
                                        break;
                                    }

                                case "guid":
                                    {
                                        NewE70Table.PutGuid(colName, r[colName] is DBNull ? Guid.Empty : (Guid)r[colName]);
                                        break;
                                    }
                            }

                            // colType
                            if (Operators.CompareString(colName, TableDefinition.SYS_srcUIDFieldName, false) == 0)
                                StartAfterUID = AllowNull.StringValue(r[colName]);
                        }


                        // Commits the row that Insert began, so each row is posted on its own.
                        NewE70Table.Post();
                    } // foreach row

                } while (Operators.CompareString(StartAfterUID, "", false) != 0 && (rsData != null && rsData.Tables[0].Rows.Count > 0));
            }
            finally
            {
                if (NewE70Table != null)
                    NewE70Table.Dispose();
            }
        }

        /// <summary>
        /// Builds a paged SELECT and hands it to the main helper together with TableName. For
        /// PageSize 1000000, UIDColumnName ID and StartAfterUID abc, the text becomes SELECT TOP
        /// 1000000 * FROM ({0}) AS SelectionCriteriaQuery WHERE SelectionCriteriaQuery.[ID] &gt;
        /// 'abc' ORDER BY [ID].
        /// </summary>
        private DataSet OpenPagedDatasetForMainDatabase(string ApplicationUID, string DatabaseUID, string TableName, string UIDColumnName, string StartAfterUID, int PageSize)
        {
            // Zero or negative sizes are rejected before any query is built.
            if (PageSize <= 0)
            {
                throw new Exception("Page size was not set correctly (Must be positive integer)");
            }

            string SelectCriteriaString = "SELECT TOP {0} * FROM ({1}) AS SelectionCriteriaQuery WHERE SelectionCriteriaQuery.[{2}] > '{3}' ORDER BY [{2}] ";
            // Passing the string {0} as the second argument leaves a literal {0} in the result. A
            // null StartAfterUID becomes empty, and single quotes are doubled, so O'Neil becomes
            // O''Neil inside the quoted literal.
            SelectCriteriaString = string.Format(SelectCriteriaString, PageSize, "{0}", UIDColumnName, (StartAfterUID ?? "").Replace("'", "''"));
            return mMainDatabaseHelper.OpenDataset(ApplicationUID, DatabaseUID, SelectCriteriaString, TableName);
        }
        /// <summary>
        /// The three manifest views get one row per application, per database and per exported
        /// table, and each row is saved with Update right after EndEdit.
        /// </summary>
        void IExportE70Tables.MakeExportFile(string BusyToken, IRaiseProgressMessages EventSource)
        {
            // Dump everything we have in the datacontext out to 1 table 
            mMainDatabaseHelper.PreProcessExportData(base.Manifest, this);

            // Create some updatable datasources wo that all the tables in the E70 file
            IAmAnE70UpdatableDataView tblApplications = OpenUpdatableDataViewCustom("SELECT * FROM E70Manifest_Applications", ""); ;
            IAmAnE70UpdatableDataView tblDatabases = OpenUpdatableDataViewCustom("SELECT * FROM E70Manifest_Databases", ""); ;
            IAmAnE70UpdatableDataView tblTables = OpenUpdatableDataViewCustom("SELECT * FROM E70Manifest_Tables", ""); ;

            // Application rows are written before their databases, and database rows before their
            // tables.
            foreach (ApplicationManifestItem a in base.Manifest)
            {
                DataRowView appRow = tblApplications.Datasource.AddNew();
                appRow["UID_Application"] = a.ApplicationUniqueID;
                appRow["Name"] = a.Name;
                appRow["Version"] = a.Version;
                appRow.EndEdit();
                tblApplications.Update();

                foreach (DatabaseManifestItem d in a.Databases)
                {
                    DataRowView dbRow = tblDatabases.Datasource.AddNew();
                    dbRow["UID_Database"] = d.UID_Database;
                    dbRow["UID_DBApplication"] = d.UID_Application;
                    dbRow["Name"] = d.DatabaseName;
                    dbRow["E70DatabaseName"] = d.E70Databasename;
                    dbRow.EndEdit();
                    tblDatabases.Update();

                    // Progress is raised once per table, with its source name, before the schema
                    // query runs.
                    foreach (TableManifestItem t in d.Tables)
                    {
                        // Raise event to say we are about to start pumping data
                        EventSource.RaiseBusyIncrement(BusyToken, t.srcTableName);

                        DataSet dsData = null;
                        try
                        {
                            // Retrieve an empty record set with the correct table columns represented
                            string SelectSQL = "SELECT * FROM ({0}) AS SelectionCriteriaQuery WHERE SelectionCriteriaQuery.[" + t.SYS_srcUIDFieldName + "] = ''";
                            // The WHERE clause keeps only rows whose UID equals an empty string,
                            // so the result mainly carries the table's column structure for
                            // MakeTable and PostDataToE70File.
                            dsData = mMainDatabaseHelper.OpenDataset(a.ApplicationUniqueID, d.UID_Database, SelectSQL, t.srcTableName);
                        }
                        catch (Exception ex)
                        {
                            // The failure is logged and the table is skipped: no target table, no
                            // data and no manifest row are written for it, and the loop moves on.
                            LogError("Error Open Dataset. Message:" + ex.Message);
                        }

                        if (dsData != null)
                        {
                            // The table must be created before PostDataToE70File, which opens it
                            // by name.
                            MakeTable(a.ApplicationUniqueID, d.DatabaseName, dsData.Tables[0]);
                            PostDataToE70File(d.UID_Database, t, dsData, a.ApplicationUniqueID, MakeE70DataTableName(a.ApplicationUniqueID, d.DatabaseName, t.srcTableName));

                            // Now that we have made a blank table and got the basic structure, we can build the manifest items
                            DataRowView tblRow = tblTables.Datasource.AddNew();
                            // The table's manifest row is added only after its data has been
                            // copied.
                            tblRow["UID_Table"] = t.UID_Table;
                            tblRow["UID_TableDatabase"] = t.UID_TableDatabase;
                            tblRow["srcTableName"] = t.srcTableName;
                            tblRow["SYS_srcUIDFieldName"] = t.SYS_srcUIDFieldName;
                            tblRow["OrdinalSequence"] = t.OrdinalSequence;
                            tblRow.EndEdit();
                            tblTables.Update();
                        }
                    }
                }
            }


            // Let the helpers finish off the exported data
            mMainDatabaseHelper.PostProcessExportData(base.Manifest, this);

            // Helpers receive the temporary directory that is zipped later, so files they place
            // there end up in the archive.
            mMainDatabaseHelper.ExportAdditionalInventoryFiles(AdditionalInventoryDataDirectory, TemporaryDirectoryPath);
            // Clean up resources
            base.CloseE70File();
            // Helper resources are released after the data file is closed and before zipping.
            mMainDatabaseHelper.ReleaseResources();

            // Zip the entire directory
            Zip();
        }

        /// <summary>
        /// Builds and runs a CREATE TABLE statement from a schema DataTable. For a string column
        /// Name with MaxLength 50 and an Int32 column Qty, the statement ends with ([Name]
        /// nvarchar(50), [Qty] INT).
        /// </summary>
        private void MakeTable(string ApplicationUniqueID, string DatabaseName, DataTable tbl)
        {
            string sql = "CREATE TABLE [" + base.MakeE70DataTableName(ApplicationUniqueID, DatabaseName, tbl.TableName) + "]";
            // Becomes true after the first column, so every later column is preceded by a comma.
            bool IsFirstCol = false;
            sql = sql + "(";
            foreach (DataColumn c in tbl.Columns)
            {
                if (IsFirstCol)
                    sql = sql + ", ";

                sql = sql + "[" + c.ColumnName + "] ";
                IsFirstCol = true;

                // The full CLR type name chooses the SQL type.
                string sType = c.DataType.ToString();
                switch (sType)
                {
                    case "System.String":
                        {
                            int i = c.MaxLength;
                            // MaxLength above 8192 or negative (DataColumn uses -1 for unlimited)
                            // becomes nText, and exactly 32 becomes varchar(32). Any other length
                            // becomes nvarchar with a length only when MaxLength is positive, so 0
                            // gives a bare nvarchar.
                            if (i > 8192 | i < 0)
                            {
                                sql = sql + "nText";
                            }
                            else if (i == 32)
                            {
                                sql = sql + "varchar(32)";
                            }
                            else
                            {
                                sql = sql + "nvarchar";
                                if (c.MaxLength > 0)
                                {
                                    sql = sql + "(" + Conversions.ToString(i) + ")";
                                }
                            }

                            break;
                        }
                    case "System.Boolean":
                        {
                            sql = sql + "bit";
                            break;
                        }
                    case "System.DateTime":
                        {
                            sql = sql + "DATETIME";
                            break;
                        }
                    case "System.Int32":
                        {
                            sql = sql + "INT";
                            break;
                        }
                    case "System.Int16":
                        {
                            sql = sql + "SMALLINT";
                            break;
                        }
                    case "System.Int64":
                        {
                            sql = sql + "BIGINT";
                            break;
                        }
                    case "System.Byte":
                        {
                            sql = sql + "TINYINT";
                            break;
                        }
                    case "System.Guid":
                        {
                            sql = sql + "UNIQUEIDENTIFIER";
                            break;
                        }
                    // Double, Single and Decimal are all stored as FLOAT.
                    case "System.Double":
                    case "System.Single":
                    case "System.Decimal":
                        {
                            sql = sql + "FLOAT";
                            break;
                        }
                }
            }

            sql = sql + ")";
            // Runs the statement against the E70 data file through the base class.
            ExeuteNonSelectSQL(sql);
        }

        /// <summary>
        /// Adds the whole temporary directory, with the data file and any extra files, under an
        /// empty path in the archive, then saves it as E70Filename.
        /// </summary>
        private void Zip()
        {
            BRADALIX.DD.Zip.IZipFile z = new BRADALIX.DD.Zip.ZipFile(E70Filename);
            z.AddDirectory(TemporaryDirectoryPath, "");
            z.Save();
        }
    }
}
