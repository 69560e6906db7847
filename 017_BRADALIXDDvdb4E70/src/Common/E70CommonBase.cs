// BRADALIX.DD.Common: what the .e70 exchange-file processors (ExportE70Tables, ImportE70Tables) share:
// their working directory, the manifest, and the open data file E70Data.vdb4 (a VistaDB database).
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using VistaDB;

namespace BRADALIX.DD.Common
{
    /// <summary>
    /// Each instance owns a new temporary directory, made when it is constructed, and one database
    /// connection. The connection opens lazily on ManifestAndDataFilename and stays open until
    /// CloseE70File, and every query helper below goes through it.
    /// </summary>
    public abstract class E70CommonBase : IManageE70Datasets
    {
        private string mAdditionalInventoryDataDirectory;
        private string mE70Filename;
        private string mTemporaryDirectoryPath;
        private Manifest mManifest = new Manifest();
        private VistaDBDatabase mConnectionDB;

        protected E70CommonBase(string AdditionalInventoryDataDirectory, string E70Filename, string TemporaryDirectoryRoot)
        {
            mAdditionalInventoryDataDirectory = AdditionalInventoryDataDirectory;
            mE70Filename = E70Filename;
            // A directory of its own: an export zips all that it holds.
            mTemporaryDirectoryPath = Path.Combine(TemporaryDirectoryRoot, Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(mTemporaryDirectoryPath);
        }

        /// <summary>
        /// Read only when ConnectionDB first opens, so a change after that takes effect only once
        /// CloseE70File has dropped the connection.
        /// </summary>
        protected abstract string ManifestAndDataFilename { get; }

        protected string TemporaryDirectoryPath
        {
            get { return mTemporaryDirectoryPath; }
        }

        protected string E70Filename
        {
            get { return mE70Filename; }
        }

        protected string AdditionalInventoryDataDirectory
        {
            get { return mAdditionalInventoryDataDirectory; }
        }

        public Manifest Manifest
        {
            get { return mManifest; }
        }

        /// <summary>Opens ManifestAndDataFilename at its first use.</summary>
        protected VistaDBDatabase ConnectionDB
        {
            get
            {
                // After CloseE70File sets the field back to null, the next access opens a new
                // connection.
                if (mConnectionDB == null)
                    mConnectionDB = new VistaDBDatabase(ManifestAndDataFilename);
                return mConnectionDB;
            }
        }

        protected void LogError(string Text)
        {
            Trace.TraceError(Text);
        }

        protected DataSet OpenDatasetCustom(string SelectSQL, string TableName)
        {
            return ConnectionDB.OpenDataset(SelectSQL, TableName);
        }

        /// <summary>The next PageSize rows of an exported table, in the order of UIDColumnName, after StartAfterUID; with no UIDColumnName, all of its rows.</summary>
        protected DataSet OpenPagedDataset(string ApplicationUniqueID, string DatabaseName, string TableName, string UIDColumnName, string StartAfterUID, int PageSize)
        {
            string E70TableName = MakeE70DataTableName(ApplicationUniqueID, DatabaseName, TableName);
            // An empty UIDColumnName returns the whole table and ignores StartAfterUID and
            // PageSize; a null one is not equal to the empty string and takes the paged branch.
            if (UIDColumnName == "")
                return ConnectionDB.OpenDataset("SELECT * FROM [" + E70TableName + "]", TableName);
            // Keyset paging: the caller passes the last UID of one page to get the next. For
            // example, with PageSize 500 a page ending at UID K17 is followed by the first 500
            // rows whose UID sorts after K17, and a page shorter than PageSize is the last. The
            // value goes in as parameter @p0, while the table and column names are concatenated
            // inside brackets.
            return ConnectionDB.OpenDataset("SELECT TOP " + PageSize + " * FROM [" + E70TableName + "] WHERE [" + UIDColumnName + "] > @p0 ORDER BY [" + UIDColumnName + "]", TableName, StartAfterUID);
        }

        protected IAmAnE70UpdatableDataView OpenUpdatableDataViewCustom(string SelectSQL, string TableName)
        {
            return new UpdatableDataView(ConnectionDB, SelectSQL, TableName);
        }

        protected void ExeuteNonSelectSQL(string SQL)
        {
            ConnectionDB.ExecuteNonQuery(SQL);
        }

        protected string MakeE70DataTableName(string ApplicationUniqueID, string DatabaseName, string TableName)
        {
            // For example, application A1, database Inv and table Roads give A1_Inv_Roads.
            return ApplicationUniqueID + "_" + DatabaseName + "_" + TableName;
        }

        protected void CloseE70File()
        {
            // Calling it when nothing is open does nothing.
            if (mConnectionDB != null)
                mConnectionDB.Dispose();
            mConnectionDB = null;
        }

        /// <summary>Keeps the dataset and the SQL that filled it, so that Update saves the edits made through Datasource.</summary>
        private sealed class UpdatableDataView : IAmAnE70UpdatableDataView
        {
            private VistaDBDatabase mDB;
            private string mSQL;
            private DataSet mDataset;

            public UpdatableDataView(VistaDBDatabase DB, string SQL, string TableName)
            {
                mDB = DB;
                mSQL = SQL;
                // The query runs once, here; Datasource then views the first table of this
                // dataset, and edits made through it stay in memory until Update.
                mDataset = DB.OpenDataset(SQL, TableName);
            }

            public DataView Datasource
            {
                get { return mDataset.Tables[0].DefaultView; }
            }

            public void Update()
            {
                mDB.Update(mSQL, mDataset);
            }
        }
    }
}
