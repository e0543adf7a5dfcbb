namespace ZalleRel.Commands
{
  using System;
  using System.Collections.Generic;
  using System.Data.Common;
  using System.IO;
  using System.Text.RegularExpressions;

  using ZalleRel;
  /// <summary>
  /// Base for the commands, holding the shared settings and helpers for finding databases and
  /// running SQL.
  /// </summary>
  internal class Command
  {
    protected const string E_FMT_ARGUNKOWN = "Argument {0} not used for this command, ignored.";
    protected const string E_FMT_SCHEMA_MISMATCH = "Error: Client and Server database schemas do not match. {0}";
    protected const string E_SERVER_UNSET = "Error: No server or base-path specified.";
    protected const string E_CLIENT_UNSET = "Error: No client specified.";

    protected DSDBTSettings m_Settings = new DSDBTSettings();

    /// <summary>
    /// Searches the virtualstore to find database paths.
    /// </summary>
    /// <param name="basePath">The base path.</param>
    protected void Search(string basePath)
    {
      // Taking the parent of the parent of My Documents gives the folder that holds every user
      // profile, so each user's folders get checked. Under Mono My Documents is the home folder,
      // and the parent of /root is "/", which has no parent of its own.
      DirectoryInfo documentsParent = Directory.GetParent(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments));
      string userHomePath = (documentsParent.Parent ?? documentsParent).FullName;
      string[] userFolders = Directory.GetDirectories(userHomePath);
      foreach (string userFolder in userFolders)
      {
        // Substring(3) removes a drive root such as "C:\", so the rest can be appended under
        // VirtualStore; a UNC path would lose different characters.
        string basePathResolved = Path.GetFullPath(basePath).Substring(3);
        string pathToTest1 = userFolder + "\\AppData\\Roaming\\VirtualStore\\" + basePathResolved;
        string pathToTest2 = userFolder + "\\AppData\\LocalLow\\VirtualStore\\" + basePathResolved;
        string pathToTest3 = userFolder + "\\AppData\\Local\\VirtualStore\\" + basePathResolved;
        // Each of the three virtual store roots that exists for a user is queued, so one user can
        // add up to three paths.
        if (File.Exists(pathToTest1) || Directory.Exists(pathToTest1))
        {
          m_Settings.SearchPaths.Enqueue(pathToTest1);
        }
        if (File.Exists(pathToTest2) || Directory.Exists(pathToTest2))
        {
          m_Settings.SearchPaths.Enqueue(pathToTest2);
        }
        if (File.Exists(pathToTest3) || Directory.Exists(pathToTest3))
        {
          m_Settings.SearchPaths.Enqueue(pathToTest3);
        }
      }
    }

    protected void ExecuteSQL(string sql, DbConnection dbConn)
    {
      //  The SQL is normally generated to represent the script from the script tempaltes. They can also be user
      //  authored and contain comments and other nonsense. Clean up the SQL by removing any full line comments 
      //  (comments that start at the beginning of a line.) Inline comments will cause problems, but that won't 
      //  happen because user authored SQL isn't generated, it is hand-tweaked and SSMS would generate the script
      //  either way without inline comments.
      List<string> lines = new List<string>(sql.Split(new string[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries));
      // Walking backwards lets RemoveAt drop lines without shifting entries that have not been
      // checked yet.
      for (int i = lines.Count - 1; i >= 0; i--)
      {
        if (lines[i].StartsWith("--"))
        {
          lines.RemoveAt(i);
        }
      }
      // Lines are joined with Environment.NewLine so the split that follows matches a semicolon at
      // line end whatever the original line ending was.
      string cleanedSql = string.Join(Environment.NewLine, lines.ToArray());

      string[] statements = cleanedSql.Split(new string[] { ";" + Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

      using (DbCommand cmd = dbConn.CreateCommand())
      {
        foreach (string statement in statements)
        {
          // Statements holding only whitespace are skipped, for example what is left after a
          // trailing semicolon.
          if (Regex.IsMatch(statement, @"\S+"))
          {
            cmd.CommandText = statement;
            try
            {
              cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
              // Only these two exact provider messages are tolerated; any other error, or the same
              // error with different wording, stops the remaining statements.
              if (ex.Message.Equals("The foreign key constraint does not exist. [ PK_SignalWordT_SignalWordTId ]") ||
                  ex.Message.Equals("The foreign key constraint does not exist. [ PK__SignalWordT__00000000000000A2 ]"))
              {
                //  Ignored, the constraint didn't exist.
                continue;
              }
              throw ex;
            }
          }
        }
      }
    }
  }
}
