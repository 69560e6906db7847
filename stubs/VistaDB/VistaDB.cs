// Stand-in for VistaDB, the embedded database engine that holds the data of an .e70 file (E70Data.vdb4):
// only what part 017 and its BRADALIX.DD.Common call. The .vdb4 file is an SQLite database here; every
// call hands on to SQLite through Mono.Data.Sqlite. SQL comes in VistaDB's own dialect: "SELECT TOP n"
// becomes SQLite's LIMIT n; bracketed names and the column types are taken by SQLite as they are.
using System;
using System.Collections.Generic;
using System.Data;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;
using VistaDB.DDA;

namespace VistaDB
{
    /// <summary>One open .vdb4 file; the file is created when it does not exist.</summary>
    public sealed class VistaDBDatabase : IDisposable
    {
        private SqliteConnection mConnection;

        public VistaDBDatabase(string FileName)
        {
            mConnection = new SqliteConnection("Data Source=" + FileName);
            mConnection.Open();
        }

        /// <summary>Values bind in order to the parameters @p0, @p1, … of the SQL.</summary>
        private SqliteCommand NewCommand(string SQL, object[] Values)
        {
            SqliteCommand command = mConnection.CreateCommand();
            command.CommandText = Regex.Replace(SQL, @"^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            for (int i = 0; i < Values.Length; i++)
                command.Parameters.AddWithValue("@p" + i, Values[i]);
            return command;
        }

        public DataSet OpenDataset(string SQL, string TableName, params object[] Values)
        {
            DataSet ds = new DataSet();
            using (SqliteDataAdapter adapter = new SqliteDataAdapter(NewCommand(SQL, Values)))
                adapter.Fill(ds, TableName == "" ? "Table" : TableName);
            return ds;
        }

        /// <summary>Saves the changed rows of the first table of DS, read before by OpenDataset(SQL).</summary>
        public void Update(string SQL, DataSet DS)
        {
            using (SqliteDataAdapter adapter = new SqliteDataAdapter(NewCommand(SQL, new object[0])))
            using (SqliteCommandBuilder builder = new SqliteCommandBuilder(adapter))
                adapter.Update(DS.Tables[0]);
        }

        public void ExecuteNonQuery(string SQL)
        {
            using (SqliteCommand command = NewCommand(SQL, new object[0]))
                command.ExecuteNonQuery();
        }

        /// <summary>Rows put into the table are written within one transaction, committed when the table is disposed.</summary>
        public IVistaDBTable OpenTable(string Name, bool Exclusive, bool ReadOnly)
        {
            return new Table(this, Name);
        }

        public void Dispose()
        {
            if (mConnection != null)
                mConnection.Dispose();
            mConnection = null;
        }

        private sealed class Table : IVistaDBTable
        {
            private VistaDBDatabase mDB;
            private string mName;
            private SqliteTransaction mTransaction;
            private Dictionary<string, object> mRow = new Dictionary<string, object>();

            public Table(VistaDBDatabase DB, string Name)
            {
                mDB = DB;
                mName = Name;
                mTransaction = DB.mConnection.BeginTransaction();
            }

            public void Insert() { mRow.Clear(); }
            public void PutString(string ColumnName, string Value) { mRow[ColumnName] = Value; }
            public void PutBoolean(string ColumnName, bool Value) { mRow[ColumnName] = Value; }
            public void PutDateTime(string ColumnName, DateTime Value) { mRow[ColumnName] = Value; }
            public void PutSingle(string ColumnName, float Value) { mRow[ColumnName] = Value; }
            public void PutDouble(string ColumnName, double Value) { mRow[ColumnName] = Value; }
            public void PutInt32(string ColumnName, int Value) { mRow[ColumnName] = Value; }
            public void PutDecimal(string ColumnName, decimal Value) { mRow[ColumnName] = Value; }
            public void PutInt16(string ColumnName, short Value) { mRow[ColumnName] = Value; }
            public void PutInt64(string ColumnName, long Value) { mRow[ColumnName] = Value; }
            public void PutByte(string ColumnName, byte Value) { mRow[ColumnName] = Value; }
            public void PutGuid(string ColumnName, Guid Value) { mRow[ColumnName] = Value; }

            public void Post()
            {
                List<string> names = new List<string>();
                List<string> places = new List<string>();
                foreach (string name in mRow.Keys)
                {
                    names.Add("[" + name + "]");
                    places.Add("@p" + places.Count);
                }
                string sql = "INSERT INTO [" + mName + "] (" + string.Join(", ", names) + ") VALUES (" + string.Join(", ", places) + ")";
                using (SqliteCommand command = mDB.NewCommand(sql, new List<object>(mRow.Values).ToArray()))
                    command.ExecuteNonQuery();
            }

            public void Dispose()
            {
                mTransaction.Commit();
                mTransaction.Dispose();
            }
        }
    }
}

namespace VistaDB.DDA
{
    /// <summary>A table open for direct writing: Insert starts a row, the Put… calls fill it, Post writes it.</summary>
    public interface IVistaDBTable : IDisposable
    {
        void Insert();
        void PutString(string ColumnName, string Value);
        void PutBoolean(string ColumnName, bool Value);
        void PutDateTime(string ColumnName, DateTime Value);
        void PutSingle(string ColumnName, float Value);
        void PutDouble(string ColumnName, double Value);
        void PutInt32(string ColumnName, int Value);
        void PutDecimal(string ColumnName, decimal Value);
        void PutInt16(string ColumnName, short Value);
        void PutInt64(string ColumnName, long Value);
        void PutByte(string ColumnName, byte Value);
        void PutGuid(string ColumnName, Guid Value);
        void Post();
    }
}
