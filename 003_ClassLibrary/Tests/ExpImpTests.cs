/*
 * Checks that a calendar database written out by Export and read back by Import ends up with the
 * same rows. NewCalendar makes a file holding the three tables the test uses, and Rows flattens a
 * table into ordered strings. The test fills a source file, exports it to XML, and checks the id
 * and version that GetParameters reads from that XML. It then imports into a second, empty file
 * and compares each table with the source.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using ClassLibrary;
using Xunit;

public class ExpImpTests
{
    /// <summary>
    /// ODBC connection string prefix; the path of the database file is appended directly after
    /// DBQ=.
    /// </summary>
    const string Driver = "Driver={Microsoft Access Driver (*.mdb)};DBQ=";

    /// <summary>
    /// Creates the three tables, with only the columns the test fills, in the database at
    /// folder/name and returns that path for later connections.
    /// </summary>
    static string NewCalendar(string folder, string name)
    {
        string file = Path.Combine(folder, name);
        using (var cn = new OdbcConnection(Driver + file))
        {
            cn.Open();
            foreach (string sql in new[] {
                "CREATE TABLE Attribute2Color (Id INTEGER PRIMARY KEY, Name VARCHAR(100), Color INTEGER)",
                "CREATE TABLE Event (EventID INTEGER PRIMARY KEY, StartDateTime DATETIME, Subject VARCHAR(255), IsAllDayEvent BIT, RecurrencePatternID INTEGER)",
                "CREATE TABLE RecurrencePattern (RecurrencePatternID INTEGER PRIMARY KEY, MasterEventID INTEGER, CustomPropertiesXMLData TEXT)" })
            {
                new OdbcCommand(sql, cn).ExecuteNonQuery();
            }
        }
        return file;
    }

    /// <summary>
    /// Returns each row as its values joined by '|', ordered by the first column, so two files
    /// holding the same rows in another stored order still compare equal; a NULL becomes an empty
    /// field, since DBNull converts to an empty string.
    /// </summary>
    static List<string> Rows(string file, string table)
    {
        var rows = new List<string>();
        using (var cn = new OdbcConnection(Driver + file))
        {
            cn.Open();
            var reader = new OdbcCommand("SELECT * FROM " + table + " ORDER BY 1", cn).ExecuteReader();
            while (reader.Read())
            {
                var values = new object[reader.FieldCount];
                reader.GetValues(values);
                rows.Add(string.Join("|", values));
            }
        }
        return rows;
    }

    [Fact]
    public void ExportThenImportGivesTheSameRowsAndItsParameters()
    {
        // A new folder for each run; the path ends with a separator so that folder + "export.xml"
        // below names a file inside it.
        string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) + "/";
        Directory.CreateDirectory(folder);
        string source = NewCalendar(folder, "SOURCE.MDB");
        using (var cn = new OdbcConnection(Driver + source))
        {
            cn.Open();
            // The rows hold cases the XML round trip must keep: non-ASCII text, XML markup
            // characters in a subject, a NULL subject, -1 as the Access true of IsAllDayEvent, and
            // a pattern row whose MasterEventID points at event 2.
            new OdbcCommand("INSERT INTO Attribute2Color VALUES (12, 'Práce', -16776961)", cn).ExecuteNonQuery();
            new OdbcCommand("INSERT INTO Event VALUES (1, '2026/12/15 10:30:00', 'Porada <týmu> & spol.', 0, 0)", cn).ExecuteNonQuery();
            new OdbcCommand("INSERT INTO Event VALUES (2, '2026/12/16 00:00:00', NULL, -1, 1)", cn).ExecuteNonQuery();
            new OdbcCommand("INSERT INTO RecurrencePattern VALUES (1, 2, '<Calendar/>')", cn).ExecuteNonQuery();
        }
        string target = NewCalendar(folder, "TARGET.MDB");

        // The constructor does the export; "7" and "3.0" are the id and version that GetParameters
        // must give back.
        new Export(folder, "SOURCE.MDB", folder, "export.xml", "7", "3.0");
        string id = null, version = null;
        Assert.True(new Import().GetParameters(folder + "export.xml", ref id, ref version));
        Assert.Equal("7", id);
        Assert.Equal("3.0", version);

        new Import().ImportXML(folder, "export.xml", target);
        foreach (string table in new[] { "Attribute2Color", "Event", "RecurrencePattern" })
        {
            Assert.Equal(Rows(source, table), Rows(target, table));
        }
        // Equal lists would also pass if both reads were empty, so the target's row count is
        // checked as well.
        Assert.Equal(2, Rows(target, "Event").Count);
    }
}
