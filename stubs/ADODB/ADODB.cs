// Stand-in for ADO and ADOX (COM libraries of Windows) as 002 calls them, working on SQLite through
// Mono.Data.Sqlite: the database named by "Data Source=" in a connection string is a SQLite file
// ('\' taken as a path separator, as Mono does with MONO_IOMAP=all).
using System;
using System.Collections.Generic;
using System.Linq;
using Mono.Data.Sqlite;

namespace ADODB
{
    public enum DataTypeEnum { adVarWChar = 202 }

    public enum ParameterDirectionEnum { adParamInput = 1 }

    public class Connection
    {
        internal SqliteConnection sqlite;

        public string ConnectionString { get; set; }

        /// <summary>The SQLite connection string for an ADO one.</summary>
        internal static string ToSqlite(string ado)
        {
            string source = ado.Split(';').Select(p => p.Split(new[] { '=' }, 2)).First(p => p[0].Trim() == "Data Source")[1].Trim();
            return "Data Source=" + source.Replace('\\', '/');
        }

        public void Open(string connectionString = "", string userID = "", string password = "", int options = -1)
        {
            sqlite = new SqliteConnection(ToSqlite(connectionString != "" ? connectionString : ConnectionString));
            sqlite.Open();
        }

        public void Close()
        {
            sqlite?.Close();
            sqlite = null;
        }

        /// <summary>1 (adStateOpen) after Open, 0 (adStateClosed) after Close.</summary>
        public int State => sqlite == null ? 0 : 1;
    }

    public class Parameter
    {
        public object Value;
    }

    public class Parameters
    {
        internal readonly List<Parameter> list = new List<Parameter>();
        public void Append(Parameter p) => list.Add(p);
    }

    /// <summary>A command whose ? placeholders take the appended parameters by position.</summary>
    public class Command
    {
        public Connection ActiveConnection { get; set; }
        public string CommandText { get; set; }
        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string name, DataTypeEnum type, ParameterDirectionEnum direction, int size, object value) =>
            new Parameter { Value = value };

        public void Execute()
        {
            using (var cmd = new SqliteCommand(CommandText, ActiveConnection.sqlite))
            {
                foreach (Parameter p in Parameters.list)
                    cmd.Parameters.Add(new SqliteParameter { Value = p.Value });
                cmd.ExecuteNonQuery();
            }
        }
    }

    public class Recordset { }
}

namespace ADOX
{
    using ADODB;

    public enum DataTypeEnum { adVarWChar = 202 }

    public class Column
    {
        public string Name;
        public int DefinedSize;
    }

    public class Columns
    {
        internal readonly List<Column> list = new List<Column>();
        public void Append(string name, DataTypeEnum type, int definedSize) => list.Add(new Column { Name = name, DefinedSize = definedSize });
    }

    public class Table
    {
        public string Name { get; set; }
        public Columns Columns { get; } = new Columns();
    }

    public class Tables
    {
        private readonly Catalog catalog;
        internal Tables(Catalog catalog) { this.catalog = catalog; }

        /// <summary>Creates the table in the catalog's database.</summary>
        public void Append(Table table)
        {
            string columns = string.Join(", ", table.Columns.list.Select(c => "\"" + c.Name + "\" NVARCHAR(" + c.DefinedSize + ")"));
            using (var cmd = new Mono.Data.Sqlite.SqliteCommand("CREATE TABLE \"" + table.Name + "\" (" + columns + ")", ((Connection)catalog.ActiveConnection).sqlite))
                cmd.ExecuteNonQuery();
        }
    }

    public class Catalog
    {
        public Catalog() { Tables = new Tables(this); }

        public object ActiveConnection { get; set; }
        public Tables Tables { get; }

        /// <summary>Creates the database file named by the connection string and connects to it.</summary>
        public object Create(string connectionString)
        {
            string file = Connection.ToSqlite(connectionString).Substring("Data Source=".Length);
            if (System.IO.File.Exists(file))
                throw new InvalidOperationException("Database already exists: " + file);
            Mono.Data.Sqlite.SqliteConnection.CreateFile(file);
            var cn = new Connection { ConnectionString = connectionString };
            cn.Open();
            ActiveConnection = cn;
            return cn;
        }
    }
}
