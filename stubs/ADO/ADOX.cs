// Stand-in for ADOX (Microsoft ADO Extensions for DDL): Catalog, Table, Column, Index and their
// collections, over an ADODB.Connection to a SQLite file behind the Access ODBC driver.
// Index names are per table in Access but per file in SQLite, so an index is stored as
// "<table>.<name>".
using System.Collections;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using System.Linq;

namespace ADOX
{
    /// <summary>
    /// Only these five of ADOX's data types are defined in this stub; ADOX's DataTypeEnum has many
    /// more, such as adBoolean.
    /// </summary>
    public enum DataTypeEnum { adSmallInt = 2, adInteger = 3, adDate = 7, adVarWChar = 202, adLongVarWChar = 203 }

    public class Catalog
    {
        public object ActiveConnection { get; set; }

        internal ADODB.Connection Connection => (ADODB.Connection)ActiveConnection;

        // Makes a new empty database file and returns the open connection to it.
        public object Create(string connectString)
        {
            new FileStream(ADODB.Connection.FilePath(connectString), FileMode.CreateNew).Dispose();
            var c = new ADODB.Connection();
            c.Open(connectString);
            return c;
        }

        /// <summary>
        /// Each access gives a new Tables that can only be enumerated; ADOX's Tables also has
        /// Count, Item, Delete and Refresh.
        /// </summary>
        public Tables Tables => new Tables(this);
    }

    public class Tables : IEnumerable
    {
        readonly Catalog catalog;

        internal Tables(Catalog c) { catalog = c; }

        public IEnumerator GetEnumerator()
        {
            var list = new List<Table>();
            using (var cmd = new OdbcCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') ORDER BY name", catalog.Connection.Odbc))
            using (var r = cmd.ExecuteReader())
                while (r.Read())
                {
                    string name = r.GetString(0);
                    list.Add(new Table { Name = name, Catalog = catalog, Type = r.GetString(1) == "view" ? "VIEW" : name.StartsWith("sqlite_") ? "SYSTEM TABLE" : "TABLE" });
                }
            return list.GetEnumerator();
        }

        public void Append(Table table)
        {
            string columns = string.Join(", ", table.Columns.List.Select(c => "[" + c.Name + "] " + SqlType(c)));
            catalog.Connection.Execute("CREATE TABLE [" + table.Name + "] (" + columns + ")");
            table.Catalog = catalog;
            foreach (Index index in table.Indexes.Pending) table.Indexes.Append(index);
            table.Indexes.Pending.Clear();
        }

        static string SqlType(Column c)
        {
            switch (c.Type)
            {
                case DataTypeEnum.adSmallInt: return "SMALLINT";
                case DataTypeEnum.adInteger: return "INTEGER";
                case DataTypeEnum.adDate: return "DATETIME";
                case DataTypeEnum.adLongVarWChar: return "TEXT";
                default: return "VARCHAR(" + (c.DefinedSize > 0 ? c.DefinedSize : 255) + ")";
            }
        }
    }

    public class Table
    {
        public Table() { Indexes = new Indexes(this); }

        public string Name { get; set; }
        public string Type { get; internal set; } = "TABLE";
        public Columns Columns { get; } = new Columns();
        public Indexes Indexes { get; }
        internal Catalog Catalog;
    }

    public class Column
    {
        public string Name { get; set; }
        public DataTypeEnum Type { get; set; } = DataTypeEnum.adVarWChar;
        public int DefinedSize { get; set; }
    }

    public class Columns : IEnumerable
    {
        internal readonly List<Column> List = new List<Column>();

        public void Append(string name, DataTypeEnum type = DataTypeEnum.adVarWChar, int definedSize = 0) =>
            List.Add(new Column { Name = name, Type = type, DefinedSize = definedSize });

        public int Count => List.Count;
        /// <summary>
        /// Looks a column up by position only; ADOX's Columns.Item also takes a column name.
        /// </summary>
        public Column this[int index] => List[index];
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class Index
    {
        public string Name { get; set; }
        public bool Unique { get; set; }
        public bool PrimaryKey { get; set; }
        public Columns Columns { get; } = new Columns();
    }

    public class Indexes : IEnumerable
    {
        readonly Table table;
        internal readonly List<Index> Pending = new List<Index>();

        internal Indexes(Table t) { table = t; }

        // The indexes of a table in the file, read from SQLite's schema.
        public IEnumerator GetEnumerator()
        {
            var list = new List<Index>();
            if (table.Catalog == null) return Pending.GetEnumerator();
            string sql = "SELECT il.name, il.\"unique\", il.origin, ii.name FROM pragma_index_list(?) AS il, pragma_index_info(il.name) AS ii ORDER BY il.seq, ii.seqno";
            using (var cmd = new OdbcCommand(sql, table.Catalog.Connection.Odbc))
            {
                cmd.Parameters.AddWithValue("t", table.Name);
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        string name = r.GetString(0);
                        if (name.StartsWith(table.Name + ".")) name = name.Substring(table.Name.Length + 1);
                        if (list.Count == 0 || list[list.Count - 1].Name != name)
                            list.Add(new Index { Name = name, Unique = r.GetInt32(1) != 0, PrimaryKey = r.GetString(2) == "pk" });
                        list[list.Count - 1].Columns.Append(r.GetString(3));
                    }
            }
            return list.GetEnumerator();
        }

        // On a table in the file the index is made at once, otherwise when the table is appended.
        // A primary key becomes a unique index.
        public void Append(Index index)
        {
            if (table.Catalog == null) { Pending.Add(index); return; }
            string columns = string.Join(", ", index.Columns.List.Select(c => "[" + c.Name + "]"));
            table.Catalog.Connection.Execute("CREATE " + (index.Unique || index.PrimaryKey ? "UNIQUE " : "") + "INDEX [" + table.Name + "." + index.Name + "] ON [" + table.Name + "] (" + columns + ")");
        }
    }
}
