-- The manifest tables of an .e70 file (see E70ManifestSchema): the build makes the embedded resource BRADALIX.DD.E70Manifest.vdb4 from this script.
CREATE TABLE [E70Manifest_Applications] ([UID_Application] nvarchar(64) PRIMARY KEY, [Name] nvarchar(255), [Version] FLOAT);
CREATE TABLE [E70Manifest_Databases] ([UID_Database] nvarchar(64) PRIMARY KEY, [UID_DBApplication] nvarchar(64), [Name] nvarchar(255), [E70DatabaseName] nvarchar(255));
CREATE TABLE [E70Manifest_Tables] ([UID_Table] nvarchar(64) PRIMARY KEY, [SYS_srcUIDFieldName] nvarchar(255), [UID_TableDatabase] nvarchar(64), [srcTableName] nvarchar(255), [OrdinalSequence] INT);
