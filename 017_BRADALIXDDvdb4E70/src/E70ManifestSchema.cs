/*
 * Holds the name of the data file and the names of the three manifest tables and their columns,
 * grouped by table; applications own databases through UID_DBApplication, and databases own tables
 * through UID_TableDatabase.
 */
using System;

namespace BRADALIX.DD.vdb4E70
{
    public sealed class E70ManifestSchema
    {
        /// <summary>
        /// The same name appears as a literal when ExportE70Tables builds the data file path in the
        /// temporary directory.
        /// </summary>
        public const string E70DataFileName = "E70Data.vdb4";
        public sealed class Applications
        {
            public const string TableName = "E70Manifest_Applications";
            public const string UID_Application = "UID_Application";
            public const string Name = "Name";
            public const string Version = "Version";
        }

        public sealed class Databases
        {
            public const string TableName = "E70Manifest_Databases";
            public const string UID_Database = "UID_Database";
            public const string UID_DBApplication = "UID_DBApplication";
            public const string Name = "Name";
            public const string E70DatabaseName = "E70DatabaseName";
        }

        public sealed class Tables
        {
            public const string TableName = "E70Manifest_Tables";
            public const string UID_Table = "UID_Table";
            public const string SYS_srcUIDFieldName = "SYS_srcUIDFieldName";
            public const string UID_TableDatabase = "UID_TableDatabase";
            public const string srcTableName = "srcTableName";
            /// <summary>
            /// Filled from TableManifestItem.OrdinalSequence when the export writes each table row.
            /// </summary>
            public const string OrdinalSequence = "OrdinalSequence";
        }
    }
}
