namespace ZalleRel
{
  using System;
  using System.Collections.Generic;
  using System.Data.Common;
  using System.Data.OleDb;
  using System.Data.SQLite;
  using System.Data.SqlServerCe;
  using System.IO;

  /// <summary>
  /// Class for holding settings to the utility.
  /// </summary>
  public class DSDBTSettings
  {
    /// <summary>
    /// Settings for one run: the database connections, the versions, the output file and the queued
    /// search paths.
    /// </summary>
    protected const string E_SERVER_DNE = "Error: Server database file does not exist.";
    protected const string E_SERVER_SET = "Error: Server database path already set.";

    protected const string E_CLIENT_DNE = "Error: Client database file does not exist.";
    protected const string E_CLIENT_SET = "Error: Client database path already set";

    protected const string E_OUTPUT_SET = "Error: Output file path already set.";

    private bool m_CheckSchema = true;

    private string m_OutFile = string.Empty;
    private string m_CurrentVersion;
    private string m_NewVersion;

    private Queue<string> m_SearchPaths = new Queue<string>();

    private DSDBTOperation m_Operation;

    private DbConnection m_Server;
    private DbConnection m_Client;
    private bool m_SearchForDatabase;
    private DSDBTClass m_ServerClass;
    private Version m_ServerVersion;

    /// <summary>
    /// Gets or sets the version.
    /// </summary>
    public string CurrentVersion
    {
      get { return m_CurrentVersion; }
      set { m_CurrentVersion = value; }
    }

    public string NewVersion
    {
      get { return m_NewVersion; }
      set { m_NewVersion = value; }
    }

    /// <summary>
    /// Gets or sets the operation.
    /// </summary>
    public DSDBTOperation Operation
    {
      get { return m_Operation; }
      set { m_Operation = value; }
    }

    /// <summary>
    /// Gets the server.
    /// </summary>
    public DbConnection Server
    {
      get { return m_Server; }
    }

    public string ServerPath { get; private set; }

    /// <summary>
    /// Gets the client.
    /// </summary>
    public DbConnection Client
    {
      get { return m_Client; }
    }

    public string ClientPath { get; private set; }

    /// <summary>
    /// Gets or sets whether to search.
    /// </summary>
    public bool SearchForDatabase
    {
      get { return m_SearchForDatabase; }
      set { m_SearchForDatabase = value; }
    }

    /// <summary>
    /// Gets or sets whether to verify the database has the new schema.
    /// </summary>
    public bool CheckSchema
    {
      get { return m_CheckSchema; }
      set { m_CheckSchema = value; }
    }

    /// <summary>
    /// Gets the out file.
    /// </summary>
    public string OutFile
    {
      get { return m_OutFile; }
    }

    /// <summary>
    /// Gets or sets the class of the database (client, server, standalone).
    /// </summary>
    public DSDBTClass ServerClass
    {
      get { return m_ServerClass; }
      set { m_ServerClass = value; }
    }

    public Version ServerVersion
    {
      get { return m_ServerVersion; }
      set { m_ServerVersion = value; }
    }

    /// <summary>
    /// Gets the queue of Search Paths for matching databases.
    /// </summary>
    public Queue<string> SearchPaths
    {
      get { return m_SearchPaths; }
      set { m_SearchPaths = value; }
    }

    /// <summary>
    /// Sets the location of the Server's database.
    /// </summary>
    /// <param name="server">File path to the Server's database.</param>
    /// <returns>True if path set; false otherwise.</returns>
    public bool SetServer(string server)
    {
      // The server can be set only once; NextSearchResult clears it before choosing the next path.
      if (m_Server != null)
      {
        Console.WriteLine(E_SERVER_SET);
        return false;
      }
      //  Make sure the file exists!
      if (File.Exists(server) == false)
      {
        Console.WriteLine(E_SERVER_DNE);
        return false;
      }

      // The provider is chosen from the extension only, matched case-sensitively, so ".SDF"
      // throws.
      switch (Path.GetExtension(server))
      {
        case ".db":
          m_Server = CreateSQLiteConnection(server);
          break;
        case ".sdf":
          m_Server = CreateSqlCeConnection(server);
          break;
        case ".mdb":
          m_Server = CreateAccessConnection(server);
          break;
        default:
          throw new ArgumentException("server's file extension is unknown or unsupported at this time.");
      }

      // ServerPath is set only on success, so a failed call leaves the earlier value in place.
      ServerPath = server;

      return true;
    }

    private DbConnection CreateSQLiteConnection(string serverPath)
    {
      return new SQLiteConnection(string.Format("Data Source={0}", serverPath));
    }

    private DbConnection CreateSqlCeConnection(string serverPath)
    {
      return new SqlCeConnection(string.Format("Data Source={0}", serverPath));
    }

    private DbConnection CreateAccessConnection(string serverPath)
    {
      return new OleDbConnection(string.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}", serverPath));
    }

    /// <summary>
    /// Sets the location of the Client's database.
    /// </summary>
    /// <param name="client">File path to the Client's database.</param>
    /// <returns>True if path set; false otherwise.</returns>
    public bool SetClient(string client)
    {
      if (m_Client != null)
      {
        Console.WriteLine(E_CLIENT_SET);
        return false;
      }
      //  Make sure the file exists!
      if (File.Exists(client) == false)
      {
        Console.WriteLine(E_CLIENT_DNE);
        return false;
      }

      // Unlike the server, a client cannot be an Access .mdb file.
      switch (Path.GetExtension(client))
      {
        case ".db":
          m_Client = CreateSQLiteConnection(client);
          break;
        case ".sdf":
          m_Client = CreateSqlCeConnection(client);
          break;
        default:
          throw new ArgumentException("client's file extension is unknown or unsupported at this time.");
      }

      ClientPath = client;

      return true;
    }

    /// <summary>
    /// Sets the output file of this tool. The output will equal the client (database).
    /// </summary>
    /// <param name="outputFile">Path to the output file.</param>
    /// <returns>True if the output file was set; false otherwise.</returns>
    public bool SetOutputFile(string outputFile)
    {
      // The output file can be set only once; empty counts as unset.
      if (string.IsNullOrEmpty(m_OutFile) == false)
      {
        Console.WriteLine(E_OUTPUT_SET);
        return false;
      }
      m_OutFile = outputFile;
      return true;
    }

    /// <summary>
    /// Sets the version to update from.
    /// </summary>
    /// <param name="version">Version string (i.e. 9.0.0).</param>
    /// <returns>True if the version could be set; false otherwise.</returns>
    public bool SetVersion(string version)
    {
      // Accepts "current" or "current:new", for example "8.0:9.0". With a single part, NewVersion
      // keeps its earlier value.
      string[] part;
      part = version.Split(new char[] { ':' });
      // Split always returns at least one part, so only more than one colon fails here.
      if (part.Length > 2 || part.Length <= 0)
      {
        Console.WriteLine("Error: Unrecognized version string format.");
        return false;
      }
      if (part.Length == 2)
      {
        m_CurrentVersion = part[0];
        m_NewVersion = part[1];
      }
      else
      {
        m_CurrentVersion = version;
      }

      return true;
    }

    /// <summary>
    /// Sets the server to the next found database.
    /// </summary>
    /// <returns>True if the server could be set; false otherwise.</returns>
    public bool NextSearchResult()
    {
      if (m_SearchPaths.Count > 0)
      {
        if (m_Server != null)
        {
          m_Server.Dispose();
          m_Server = null;
        }
        // SetServer returns false rather than throwing for a missing file, leaving ServerPath as
        // it was; the loop below then tries further entries.
        SetServer(m_SearchPaths.Dequeue());
        while (m_Server == null)
        {
          Console.WriteLine(E_SERVER_DNE);
          // Dequeue throws once the queue runs empty while the files are still missing.
          SetServer(m_SearchPaths.Dequeue());
        }
        return true;
      }

      return false;
    }
  }
}
