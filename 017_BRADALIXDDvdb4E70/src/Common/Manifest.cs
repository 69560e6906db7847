// BRADALIX.DD.Common: the manifest of an .e70 file, what it holds: applications, their databases and
// their tables (stored in the tables E70Manifest_Applications, E70Manifest_Databases, E70Manifest_Tables).
using System.Collections.Generic;

namespace BRADALIX.DD.Common
{
    /// <summary>
    /// Inheriting List gives Add, indexing and enumeration, and applications come back in the order
    /// they were added.
    /// </summary>
    public sealed class Manifest : List<ApplicationManifestItem>
    {
    }

    public sealed class ApplicationManifestItem
    {
        /// <summary>
        /// Version is a double, so a version written as 2.10 is held as 2.1.
        /// </summary>
        public ApplicationManifestItem(string ApplicationUniqueID, string Name, double Version)
        {
            this.ApplicationUniqueID = ApplicationUniqueID;
            this.Name = Name;
            this.Version = Version;
        }

        public string ApplicationUniqueID { get; }
        public string Name { get; }
        public double Version { get; }
        /// <summary>
        /// The list is created empty and cannot be replaced, only filled, so every application
        /// starts with no databases.
        /// </summary>
        public List<DatabaseManifestItem> Databases { get; } = new List<DatabaseManifestItem>();
    }

    public sealed class DatabaseManifestItem
    {
        /// <summary>
        /// The item is tied to its application both by sitting in that application's Databases list
        /// and by UID_Application; the constructor stores the ID as given, without comparing the
        /// two.
        /// </summary>
        public DatabaseManifestItem(string UID_Database, string DatabaseName, string UID_Application, string E70Databasename)
        {
            this.UID_Database = UID_Database;
            this.DatabaseName = DatabaseName;
            this.UID_Application = UID_Application;
            this.E70Databasename = E70Databasename;
        }

        public string UID_Database { get; }
        public string DatabaseName { get; }
        public string UID_Application { get; }
        public string E70Databasename { get; }
        public List<TableManifestItem> Tables { get; } = new List<TableManifestItem>();
    }

    public sealed class TableManifestItem
    {
        public TableManifestItem(string UID_Table, string srcTableName, string SYS_srcUIDFieldName, string UID_TableDatabase, int OrdinalSequence)
        {
            this.UID_Table = UID_Table;
            this.srcTableName = srcTableName;
            this.SYS_srcUIDFieldName = SYS_srcUIDFieldName;
            this.UID_TableDatabase = UID_TableDatabase;
            this.OrdinalSequence = OrdinalSequence;
        }

        public string UID_Table { get; }
        public string srcTableName { get; }
        public string SYS_srcUIDFieldName { get; }
        public string UID_TableDatabase { get; }
        /// <summary>
        /// A stored number only; the Tables list keeps the order in which items were added,
        /// whatever their OrdinalSequence.
        /// </summary>
        public int OrdinalSequence { get; }
    }
}
