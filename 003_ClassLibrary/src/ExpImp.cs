/*
 * Copies three tables between an Access .mdb file, reached over ODBC, and an XML file with a
 * "calendar" root. Export builds the whole document in its constructor: a header carrying the
 * source file name, a creation time, id and version, then one section per table with one "row"
 * element per record. Import first reads the header through GetParameters, then ImportXML empties
 * each target table and refills it from the matching section. ExpImp supplies the shared
 * connection and retry helpers that both directions use.
 */
namespace ClassLibrary
{
using System;
using System.Data;
using System.Data.Odbc;
using System.Xml;

public class ExpImp
{
	#region Constants

	protected const string cConnectionMDB = "Driver={Microsoft Access Driver (*.mdb)};DBQ=";
	
	protected const string cTabAttribute2Color = "Attribute2Color";
	protected const string cTabEvent = "Event";
	protected const string cTabRecurrencePattern = "RecurrencePattern";
	protected const string cXmlAttribute2Color = "attribute2color";
	protected const string cXmlEvent = "event";
	protected const string cXmlRecurrencePattern = "recurrencepattern";

	#endregion

	/// <summary>
	/// Every call ends with a new, opened connection in cn: an open one is closed first, and a null
	/// or closed one is simply replaced.
	/// </summary>
	protected void OpenODBC(string cnString, ref OdbcConnection cn)
	{
		if (cn != null && cn.State == ConnectionState.Open)
		{	
			cn.Close();
		}
		
		if (cn == null || cn.State != ConnectionState.Open)
		{
			cn = new OdbcConnection(cnString);
			cn.Open();
		}
	}		

	/// <summary>
	/// The query is tried up to twice, and the second try closes and reopens the connection. If
	/// both fail, a third try runs outside the try block, so its exception reaches the caller.
	/// </summary>
	protected void SelectODBC(string selectQuery, OdbcConnection cn, ref OdbcDataReader reader, bool refresh)
	{
		int cont = 0; 
		OdbcCommand sqlcom;
		while (cont < 2)
		{
			try
			{
				if (refresh)
				{
					if (cn.State == ConnectionState.Open)
					{
						cn.Close();
					}
					cn.Open();
				}
				sqlcom = new OdbcCommand(selectQuery, cn);
				reader = sqlcom.ExecuteReader();
				break;
			}
			catch
			{
				cont++;
				refresh = true;
			}
		} 
		if (cont == 2)
		{
			sqlcom = new OdbcCommand(selectQuery, cn);
			reader = sqlcom.ExecuteReader();
		}
	}	

	/// <summary>
	/// Like SelectODBC, except that with transaction set the first failure jumps straight to the
	/// final try. The connection is not reopened, and that try's exception propagates.
	/// </summary>
	protected void CommandODBC(string selectQuery, OdbcConnection cn, bool refresh, bool transaction)
	{
		int cont = 0;
		OdbcCommand sqlcom;
		while(cont < 2)
		{
			try
			{
				if (refresh)
				{
					if (cn.State == ConnectionState.Open)
					{
						cn.Close();
					}
					cn.Open();						
				}
				sqlcom = new OdbcCommand(selectQuery, cn);
				sqlcom.ExecuteNonQuery();
				break;
			}
			catch
			{
				if (transaction)
				{
					cont = 2;
				}
				else
				{
					cont++;
					refresh = true;
				}
			}
		}
		if (cont == 2)
		{
			sqlcom = new OdbcCommand(selectQuery, cn);
			sqlcom.ExecuteNonQuery();
		}
	}	

}

public class Import : ExpImp
{
	/// <summary>
	/// Returns true when the root name contains ".mdb" in any case. Because any exception only
	/// blanks id and version, a file whose name is found but whose parameters node is missing can
	/// still return true.
	/// </summary>
	public bool GetParameters(string file, ref string id, ref string version)
	{
		bool xml = false;
		try
		{
			XmlDocument xDoc = new XmlDocument();
			xDoc.XmlResolver = null;
			xDoc.Load(file);
			string name = xDoc.SelectSingleNode("/calendar/@name").Value;
			xml = name.ToUpper().Contains(".MDB");
			id = xDoc.SelectSingleNode("/calendar/header/parameters/@id").Value;
			version = xDoc.SelectSingleNode("/calendar/header/parameters/@version").Value;
		}
		catch 
		{
			id = "";
			version = "";
		}
		return xml;
	}

	// The reverse of Export: the rows of each section replace the rows of its table in the target
	// calendar file, each text converted back to the type of its target column.
	public void ImportXML(string sourcePath, string sourceFile, string targetPathFile)
	{
		XmlDocument xDoc = new XmlDocument();
		xDoc.XmlResolver = null;
		xDoc.Load(sourcePath + sourceFile);

		OdbcConnection cn = null;
		OpenODBC(cConnectionMDB + targetPathFile, ref cn);
		Body(xDoc, cn, cTabAttribute2Color, cXmlAttribute2Color);
		Body(xDoc, cn, cTabEvent, cXmlEvent);
		Body(xDoc, cn, cTabRecurrencePattern, cXmlRecurrencePattern);
		cn.Close();
	}

	/// <summary>
	/// Each child element of a row must name a column of the table. An unknown name throws
	/// KeyNotFoundException from the types lookup.
	/// </summary>
	private void Body(XmlDocument xDoc, OdbcConnection cn, string table, string body)
	{
		OdbcDataReader reader = null;
		// WHERE 1=0 returns no rows but still exposes the column names and types. The keys ignore
		// case because Export writes names in lower case.
		SelectODBC("SELECT * FROM " + table + " WHERE 1=0", cn, ref reader, false);
		var types = new System.Collections.Generic.Dictionary<string, Type>(StringComparer.OrdinalIgnoreCase);
		for (int i = 0; i < reader.FieldCount; i++)
		{
			types[reader.GetName(i)] = reader.GetFieldType(i);
		}
		reader.Close();

		// All existing rows are deleted before any insert, so the section replaces the table
		// rather than merging into it.
		CommandODBC("DELETE FROM " + table, cn, false, false);
		foreach (XmlElement eRow in xDoc.SelectNodes("/calendar/" + body + "/row"))
		{
			// Rows with no children are the ones Export writes when a record's first column is
			// null, so they insert nothing.
			if (!eRow.HasChildNodes)
			{
				continue;
			}
			OdbcCommand sqlcom = new OdbcCommand();
			sqlcom.Connection = cn;
			string names = "", marks = "";
			foreach (XmlElement eNode in eRow.ChildNodes)
			{
				names += (names.Length > 0 ? ", [" : "[") + eNode.Name + "]";
				marks += (marks.Length > 0 ? ", ?" : "?");
				Type type = types[eNode.Name];
				// ODBC binds "?" markers by position, so parameters are added in the same order as
				// the column list. Empty text becomes DBNull for non-string columns and stays an
				// empty string for string columns.
				sqlcom.Parameters.AddWithValue(eNode.Name, eNode.InnerText.Length == 0 && type != typeof(string) ? (object)DBNull.Value : Convert.ChangeType(eNode.InnerText, type));
			}
			sqlcom.CommandText = "INSERT INTO " + table + " (" + names + ") VALUES (" + marks + ")";
			sqlcom.ExecuteNonQuery();
		}
	}
}

public class Export : ExpImp
{
	public Export(string sourcePath, string sourceFile, string targetPath, string targetFile, string id, string version)
	{
		XmlDocument xDoc = new XmlDocument();
		XmlElement main = xDoc.CreateElement(string.Empty, "calendar", string.Empty);
		Header(main, ref xDoc, id, sourceFile, version);

		Body(sourcePath, sourceFile, main, ref xDoc, cTabAttribute2Color, cXmlAttribute2Color);
		Body(sourcePath, sourceFile, main, ref xDoc, cTabEvent, cXmlEvent);
		Body(sourcePath, sourceFile, main, ref xDoc, cTabRecurrencePattern, cXmlRecurrencePattern);

		xDoc.Save(targetPath + targetFile);
	}
	
	/// <summary>
	/// DocumentElement is still null here, so the declaration goes in first and the calendar
	/// element follows it. The name attribute holds the source file name that GetParameters tests.
	/// </summary>
	private void Header(XmlElement emain, ref XmlDocument xDoc, string id, string name, string version)
	{
		XmlDeclaration xmldecl;
		xmldecl = xDoc.CreateXmlDeclaration("1.0", "UTF-8", null);
		XmlElement root = xDoc.DocumentElement;
		xDoc.InsertBefore(xmldecl, root);
		xDoc.AppendChild(emain);

		XmlAttribute xAttName = xDoc.CreateAttribute("name");
		xAttName.Value = name;
		emain.SetAttributeNode(xAttName);
		
		XmlElement eheader = xDoc.CreateElement(string.Empty, "header", string.Empty);
		emain.AppendChild(eheader);

		XmlElement edate = xDoc.CreateElement(string.Empty, "created", string.Empty);
		edate.InnerText = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
		eheader.AppendChild(edate);
		XmlElement eparameters = xDoc.CreateElement(string.Empty, "parameters", string.Empty);
		eheader.AppendChild(eparameters);
		XmlAttribute xAtt;

		xAtt = xDoc.CreateAttribute("version");
		xAtt.Value = version;
		eparameters.SetAttributeNode(xAtt);
		
		xAtt = xDoc.CreateAttribute("id");
		xAtt.Value = id;
		eparameters.SetAttributeNode(xAtt);
	}
	
	private void Body(string sourcePath, string sourceFile, XmlElement emain, ref XmlDocument xDoc, string table, string body)
	{
		XmlElement eBody = xDoc.CreateElement(string.Empty, body, string.Empty);
		emain.AppendChild(eBody);

		OdbcConnection cn = null;
		OdbcDataReader reader = null;
			
		// Each table opens its own connection and closes it after reading.
		OpenODBC(cConnectionMDB + sourcePath + sourceFile, ref cn);

		SelectODBC("SELECT * FROM " + table, cn, ref reader, false);
		
		while (reader.Read())
		{
			XmlElement eRow = xDoc.CreateElement(string.Empty, "row", string.Empty);
			eBody.AppendChild(eRow);

			// A null first column leaves an empty row element. Otherwise every column becomes a
			// lower-cased element, and DBNull values become empty text that Import turns back into
			// DBNull.
			if (!reader.IsDBNull(0))
			{	
				XmlElement eNode;
				for(short i = 0; i < reader.FieldCount; i++)
				{
					eNode = xDoc.CreateElement(string.Empty, reader.GetName(i).ToLower(), string.Empty);
					eNode.InnerText = reader.GetValue(i).ToString();
					eRow.AppendChild(eNode);
				}
			}
		}
		reader.Close();
		
		if (cn != null && cn.State == ConnectionState.Open)
		{	
			cn.Close();
		}
	}
}
}
