// BRADALIX.DD.Common: the contracts between the .e70 exchange-file processors (ExportE70Tables,
// ImportE70Tables) and the program that holds the data to move.
using System.Data;

namespace BRADALIX.DD.Common
{
    /// <summary>Makes an .e70 file from the data that ExportDataHelper gives.</summary>
    public interface IExportE70Tables
    {
        IHelpProcessExportData ExportDataHelper { get; }
        /// <summary>What to export: the helper's AddManifestItems adds its applications, databases and tables here.</summary>
        Manifest Manifest { get; }
        void MakeExportFile(string BusyToken, IRaiseProgressMessages EventSource);
    }

    /// <summary>Moves the data of an .e70 file into the database of MainDatabaseHelper.</summary>
    public interface IImportE70Tables
    {
        bool IsDefaultSystemTables { get; }
        IHelpProcessImportData MainDatabaseHelper { get; }
        void ImportE70Data(string BusyToken, IRaiseProgressMessages EventSource);
    }

    /// <summary>The program's side of an export: the source of the data.</summary>
    public interface IHelpProcessExportData
    {
        void AddManifestItems(IExportE70Tables E70Processor);
        /// <summary>Runs SelectSQL, in which {0} stands for the table TableName of the database DatabaseUniqueID; the dataset's first table is named TableName.</summary>
        DataSet OpenDataset(string ApplicationUniqueID, string DatabaseUniqueID, string SelectSQL, string TableName);
        void PreProcessExportData(Manifest Manifest, IManageE70Datasets E70Database);
        void PostProcessExportData(Manifest Manifest, IManageE70Datasets E70Database);
        void ExportAdditionalInventoryFiles(string AdditionalInventoryDataDirector, string TemporaryDataDirectory);
        void ReleaseResources();
    }

    /// <summary>The program's side of an import: the destination of the data.</summary>
    public interface IHelpProcessImportData
    {
        void PreProcessE70File(Manifest Manifest, IManageE70Datasets E70Database);
        /// <summary>Adds the rows of Data, a page of the table srcTableName, to the main database.</summary>
        void PostDataToMainFile(string ApplicationUniqueID, string DatabaseName, string srcTableName, string SYS_srcUIDFieldName, DataTable Data);
        void PostProcessE70File(Manifest Manifest, IManageE70Datasets E70Database);
        void ImportAdditionalInventoryFiles(string TemporaryDirectoryPath);
        void ReleaseResources();
    }

    public interface IRaiseProgressMessages
    {
        void RaiseBusyIncrement(string BusyToken, string Message);
    }

    /// <summary>The open data file of an .e70 file, as handed to the helpers.</summary>
    public interface IManageE70Datasets
    {
    }

    public interface IAmAnE70UpdatableDataView
    {
        DataView Datasource { get; }
        void Update();
    }
}
