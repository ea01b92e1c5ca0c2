// Stand-in for ADODB (the Windows COM data-access library), which has no package here.
// A connection string's "Data Source=<file>" names the database file; that file is opened as a
// SQLite database through Microsoft.Data.Sqlite, so a Jet .mdb path keeps working as a SQLite file.
// Execute reads the whole result into memory, so a Recordset stays readable after its connection closes.
using System;
using System.Collections.Generic;
using System.Data;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace ADODB
{
    public enum CursorLocationEnum { adUseServer = 2, adUseClient = 3 }

    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }

    public interface Connection
    {
        CursorLocationEnum CursorLocation { get; set; }
        void Open(string ConnectionString);
        Recordset Execute(string CommandText);
        void Close();
    }

    public class ConnectionClass : Connection
    {
        private SqliteConnection connection;

        /// <summary>
        /// The stub stores CursorLocation but never reads it. In ADO, this setting chooses between
        /// a server-side and a client-side cursor.
        /// </summary>
        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;

        static ConnectionClass()
        {
            SQLitePCL.Batteries_V2.Init();
        }

        public void Open(string ConnectionString)
        {
            // Only Data Source and Database Password are read. Keys such as Provider are ignored,
            // whereas ADO chooses its provider from them.
            Match source = Regex.Match(ConnectionString, @"Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase);
            if (!source.Success)
                throw new ArgumentException("The connection string names no Data Source.");
            Match password = Regex.Match(ConnectionString, @"Database Password\s*=\s*([^;]+)", RegexOptions.IgnoreCase);
            var builder = new SqliteConnectionStringBuilder { DataSource = source.Groups[1].Value.Trim(), Mode = SqliteOpenMode.ReadWrite };
            if (password.Success)
                builder.Password = password.Groups[1].Value;
            connection = new SqliteConnection(builder.ToString());
            connection.Open();
        }

        public Recordset Execute(string CommandText)
        {
            if (connection == null || connection.State != ConnectionState.Open)
                throw new InvalidOperationException("The connection is closed.");
            using (SqliteCommand command = connection.CreateCommand())
            {
                command.CommandText = CommandText;
                using (SqliteDataReader reader = command.ExecuteReader())
                    return new Recordset(reader);
            }
        }

        public void Close()
        {
            if (connection != null)
                connection.Dispose();
            connection = null;
        }
    }

    /// <summary>A forward-only snapshot of a query's rows.</summary>
    public class Recordset
    {
        private readonly List<object[]> rows = new List<object[]>();
        private readonly Dictionary<string, int> columns = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        private int position;

        internal Recordset(IDataReader reader)
        {
            for (int i = 0; i < reader.FieldCount; i++)
                columns[reader.GetName(i)] = i;
            while (reader.Read())
            {
                var row = new object[reader.FieldCount];
                reader.GetValues(row);
                rows.Add(row);
            }
        }

        public int State { get; private set; } = (int)ObjectStateEnum.adStateOpen;

        /// <summary>
        /// The stub stores ActiveConnection and ignores it. In ADO, setting it to null disconnects
        /// the recordset.
        /// </summary>
        public object ActiveConnection { get; set; }

        public bool EOF { get { return position >= rows.Count; } }

        /// <summary>
        /// Unlike ADO, which raises an error when MoveNext is called while EOF is already true, the
        /// stub just moves past the end.
        /// </summary>
        public void MoveNext() { position++; }

        public Field Fields(object Index)
        {
            if (EOF)
                throw new InvalidOperationException("Either BOF or EOF is true.");
            int column = Index is string ? columns[(string)Index] : Convert.ToInt32(Index);
            return new Field(rows[position][column]);
        }

        public void Close()
        {
            rows.Clear();
            State = (int)ObjectStateEnum.adStateClosed;
        }
    }

    public class Field
    {
        internal Field(object value) { Value = value; }

        public object Value { get; private set; }
    }
}
