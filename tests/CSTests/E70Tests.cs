using System;
using System.Data;
using System.IO;
using BRADALIX.DD.Common;
using BRADALIX.DD.vdb4E70;
using VistaDB;
using Xunit;

namespace CSTests
{
    public class E70Tests
    {
        /// <summary>Test helper: the program's side of an export and an import over one small database with the table Section.</summary>
        private sealed class SectionDatabase : IHelpProcessExportData, IHelpProcessImportData
        {
            private readonly VistaDBDatabase mDB;
            public SectionDatabase(VistaDBDatabase DB) { mDB = DB; }

            public void AddManifestItems(IExportE70Tables E70Processor)
            {
                var a = new ApplicationManifestItem("APP", "Pavement", 7.0);
                var d = new DatabaseManifestItem("DB", "Main", "APP", "Main");
                d.Tables.Add(new TableManifestItem("TBL", "Section", "UID", "DB", 1));
                a.Databases.Add(d);
                E70Processor.Manifest.Add(a);
            }
            public DataSet OpenDataset(string ApplicationUniqueID, string DatabaseUniqueID, string SelectSQL, string TableName)
                => mDB.OpenDataset(string.Format(SelectSQL, "SELECT * FROM [" + TableName + "]"), TableName);
            public void PostDataToMainFile(string ApplicationUniqueID, string DatabaseName, string srcTableName, string SYS_srcUIDFieldName, DataTable Data)
            {
                DataSet ds = mDB.OpenDataset("SELECT * FROM [" + srcTableName + "]", srcTableName);
                foreach (DataRow r in Data.Rows)
                    ds.Tables[0].Rows.Add(r.ItemArray);
                mDB.Update("SELECT * FROM [" + srcTableName + "]", ds);
            }
            public void PreProcessExportData(Manifest Manifest, IManageE70Datasets E70Database) { }
            public void PostProcessExportData(Manifest Manifest, IManageE70Datasets E70Database) { }
            public void ExportAdditionalInventoryFiles(string AdditionalInventoryDataDirector, string TemporaryDataDirectory) { }
            public void PreProcessE70File(Manifest Manifest, IManageE70Datasets E70Database) { }
            public void PostProcessE70File(Manifest Manifest, IManageE70Datasets E70Database) { }
            public void ImportAdditionalInventoryFiles(string TemporaryDirectoryPath) { }
            public void ReleaseResources() { }
        }

        private sealed class Progress : ProgressMessages
        {
            public int Messages;
            public override void RaiseBusyIncrement(string BusyToken, string Message) { Messages++; }
        }

        [Fact]
        public void ExportedDatabaseImportsBackEqual()
        {
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            const string Schema = "CREATE TABLE [Section] ([UID] nvarchar(32) PRIMARY KEY, [Name] nvarchar(50), [Area] FLOAT, [Slabs] INT, [Active] bit, [Inspected] DATETIME)";
            const string Select = "SELECT * FROM [Section] ORDER BY [UID]";
            using (var source = new VistaDBDatabase(Path.Combine(dir, "source.db")))
            using (var target = new VistaDBDatabase(Path.Combine(dir, "target.db")))
            {
                source.ExecuteNonQuery(Schema);
                target.ExecuteNonQuery(Schema);
                DataSet rows = source.OpenDataset(Select, "Section");
                rows.Tables[0].Rows.Add("B2", "Taxiway 'B'", 310.25, 0, false, new DateTime(2019, 11, 30, 14, 5, 0));
                rows.Tables[0].Rows.Add("A1", "Runway 09/27", 1250.5, 12, true, new DateTime(2021, 5, 1));
                rows.Tables[0].Rows.Add("C3", "Apron", 88.0, 4, true, new DateTime(2020, 2, 29));
                source.Update(Select, rows);

                string e70 = Path.Combine(dir, "export.e70");
                var exportProgress = new Progress();
                ((IExportE70Tables)new ExportE70Tables(dir, e70, dir, new SectionDatabase(source))).MakeExportFile("E70", exportProgress);
                var importProgress = new Progress();
                ((IImportE70Tables)new ImportE70Tables(false, dir, e70, dir, new SectionDatabase(target))).ImportE70Data("E70", importProgress);

                DataTable expected = source.OpenDataset(Select, "Section").Tables[0];
                DataTable actual = target.OpenDataset(Select, "Section").Tables[0];
                Assert.Equal(3, actual.Rows.Count);
                for (int i = 0; i < expected.Rows.Count; i++)
                    Assert.Equal(expected.Rows[i].ItemArray, actual.Rows[i].ItemArray);
                Assert.Equal(1, exportProgress.Messages);
                Assert.Equal(1, importProgress.Messages);
            }
            Directory.Delete(dir, true);
        }
    }
}
