// Stand-in for ODP.NET (Oracle.ManagedDataAccess.Client), which cannot be had on this machine, and
// for the Oracle server behind it. It holds only the members genForm calls and hands the SQL on,
// as written, to SQLite through Mono.Data.Sqlite: the database is the file <SERVICE_NAME>.db in
// the working folder (001_genForm/src/schema.sql makes it). Oracle's DECODE is added as an SQLite function.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace Oracle.ManagedDataAccess.Client
{
    public enum OracleDbType
    {
        Char
    }

    public sealed class OracleConnection : IDisposable
    {
        static OracleConnection()
        {
            SqliteFunction.RegisterFunction(typeof(DecodeFunction));
        }

        readonly string databaseFile;
        internal SqliteConnection Sqlite;

        /// <summary>Reads SERVICE_NAME from the connect descriptor; the other parts name no file here.</summary>
        public OracleConnection(string connectionString)
        {
            Match service = Regex.Match(connectionString, @"SERVICE_NAME\s*=\s*([^)\s]*)", RegexOptions.IgnoreCase);
            databaseFile = Path.GetFullPath(service.Groups[1].Value + ".db");
        }

        public void Open()
        {
            // A missing database fails as a refused connect would; no empty file is created.
            if (!File.Exists(databaseFile))
                throw new InvalidOperationException("Cannot connect: no database " + databaseFile);
            Sqlite = new SqliteConnection("Data Source=" + databaseFile);
            Sqlite.Open();
        }

        public void Close()
        {
            Sqlite?.Close();
        }

        public void Dispose()
        {
            Sqlite?.Dispose();
            Sqlite = null;
        }
    }

    public sealed class OracleParameter
    {
        internal string ParameterName { get; }
        public object Value { get; set; }

        internal OracleParameter(string name)
        {
            ParameterName = name;
        }
    }

    public sealed class OracleParameterCollection
    {
        internal readonly List<OracleParameter> Items = new List<OracleParameter>();

        public OracleParameter Add(string name, OracleDbType type)
        {
            var parameter = new OracleParameter(name);
            Items.Add(parameter);
            return parameter;
        }
    }

    public sealed class OracleCommand : IDisposable
    {
        readonly string sql;
        readonly OracleConnection connection;

        public bool BindByName { get; set; }
        public OracleParameterCollection Parameters { get; } = new OracleParameterCollection();

        public OracleCommand(string sql, OracleConnection connection)
        {
            this.sql = sql;
            this.connection = connection;
        }

        /// <summary>The SQL as written, its :name placeholders bound from Parameters.</summary>
        internal SqliteCommand ToSqlite()
        {
            var command = new SqliteCommand(sql, connection.Sqlite);
            foreach (var parameter in Parameters.Items)
                command.Parameters.Add(new SqliteParameter(":" + parameter.ParameterName, parameter.Value ?? DBNull.Value));
            return command;
        }

        public void Dispose()
        {
        }
    }

    public sealed class OracleDataAdapter : IDisposable
    {
        readonly OracleCommand command;

        public OracleDataAdapter(OracleCommand command)
        {
            this.command = command;
        }

        /// <summary>Adds the query's rows to the table passed in, as a data adapter does.</summary>
        public int Fill(DataTable table)
        {
            using (var sqlite = command.ToSqlite())
            using (var adapter = new SqliteDataAdapter(sqlite))
                return adapter.Fill(table);
        }

        public void Dispose()
        {
        }
    }

    /// <summary>DECODE(expr, search, result, default): result where expr equals search, else default.</summary>
    [SqliteFunction(Name = "DECODE", Arguments = 4, FuncType = FunctionType.Scalar)]
    public sealed class DecodeFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            return Equals(Convert.ToString(args[0]), Convert.ToString(args[1])) ? args[2] : args[3];
        }
    }
}
