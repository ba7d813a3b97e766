// Stand-in for System.Data.OleDb with the Jet provider (Mono's throws NotImplementedException):
// hands on to SQLite through Mono.Data.Sqlite. The .mdb files are SQLite files. Compiled into
// each C# assembly that uses it, so that its types win over System.Data's.
using System.Data;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal class OleDbConnection
    {
        internal readonly SqliteConnection Inner = new SqliteConnection();

        /// <summary>A Jet connection string; its Data Source path is opened, quotes stripped and "\" turned to "/".</summary>
        public string ConnectionString { get; set; }

        /// <summary>As with Jet, a missing database file is an error.</summary>
        public void Open()
        {
            var path = Regex.Match(ConnectionString, @"Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups[1].Value.Trim().Trim('\'', '"').Replace('\\', '/');
            if (!File.Exists(path)) throw new FileNotFoundException("Could not find file '" + path + "'.", path);
            Inner.ConnectionString = "Data Source=" + path;
            Inner.Open();
        }

        public void Close() => Inner.Close();
    }

    /// <summary>Positional "?" parameters: the names are not bound, only the order.</summary>
    internal class OleDbParameterCollection
    {
        private readonly SqliteCommand command;

        internal OleDbParameterCollection(SqliteCommand command) => this.command = command;

        public SqliteParameter AddWithValue(string parameterName, object value)
        {
            var p = new SqliteParameter { Value = value };
            command.Parameters.Add(p);
            return p;
        }
    }

    internal class OleDbCommand
    {
        internal readonly SqliteCommand Inner = new SqliteCommand();
        private OleDbConnection connection;

        public OleDbCommand() => Parameters = new OleDbParameterCollection(Inner);

        public OleDbParameterCollection Parameters { get; }

        public OleDbConnection Connection
        {
            get => connection;
            set { connection = value; Inner.Connection = value?.Inner; }
        }

        public CommandType CommandType { get; set; }

        public string CommandText
        {
            get => Inner.CommandText;
            set => Inner.CommandText = value;
        }

        public int ExecuteNonQuery() => Inner.ExecuteNonQuery();
    }

    internal class OleDbDataAdapter
    {
        private readonly SqliteCommand select;

        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) =>
            select = new SqliteCommand(selectCommandText, selectConnection.Inner);

        public int Fill(DataSet dataSet, string srcTable) => new SqliteDataAdapter(select).Fill(dataSet, srcTable);
    }
}
