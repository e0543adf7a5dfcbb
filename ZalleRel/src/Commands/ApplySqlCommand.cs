namespace ZalleRel.Commands
{
  using System;
  using System.Data;
  using System.Data.Common;
  using System.Data.SqlServerCe;
  using System.IO;
  using System.Reflection;
  using System.Text;

  using ZalleRel;
  /// <summary>
  /// Applies every *.sql file in the input folder to the lanlador, nfpa and ghs Compact databases found
  /// in that folder and in matching virtual store copies.
  /// </summary>
  internal class ApplySqlCommand : Command, ICommand
  {
    public bool Execute(string[] args)
    {
      ApplySql(args);
      return true;
    }
    public void ParseOptions()
    {
    }
    /// <summary>
    /// args[0] is the command word and args[1] the folder. With no folder the one holding this
    /// executable is used, both to look for databases and to read the script files.
    /// </summary>
    private void ApplySql(string[] args)
    {
      string inputPath = string.Empty;
      string dbConnString = "Data Source={0};Persist Security Info=False;";
      if (args.Length > 1)
      {
        inputPath = args[1];
      }
      else
      {
        inputPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
      }
      // The input folder is queued first, so it is processed before any virtual store copy that
      // Search adds.
      m_Settings.SearchPaths.Enqueue(inputPath);
      Search(inputPath);
      // The script files are always read from inputPath, not from p, so every copy receives the
      // same scripts.
      foreach (string p in m_Settings.SearchPaths)
      {
        bool lanladorPathExists = File.Exists(Path.Combine(p, "lanlador.sdf"));
        bool nfpaPathExists = File.Exists(Path.Combine(p, "nfpa.sdf"));
        bool ghsPathExists = File.Exists(Path.Combine(p, "ghs.sdf"));
        // A search path with none of the three databases is skipped, and later queued
        // paths are still visited.
        if ((lanladorPathExists == false) &&
             (nfpaPathExists == false) &&
             (ghsPathExists == false))
        {
          continue;
        }
        DbConnection lanladorDbConn = null;
        DbConnection nfpaDbConn = null;
        DbConnection ghsDbConn = null;
        DbConnection dbConnToUse = null;
        try
        {
          if (lanladorPathExists == true)
          {
            lanladorDbConn = new SqlCeConnection(string.Format(dbConnString, Path.Combine(p, "lanlador.sdf")));
            lanladorDbConn.Open();
          }
          if (nfpaPathExists == true)
          {
            nfpaDbConn = new SqlCeConnection(string.Format(dbConnString, Path.Combine(p, "nfpa.sdf")));
            nfpaDbConn.Open();
          }
          if (ghsPathExists == true)
          {
            ghsDbConn = new SqlCeConnection(string.Format(dbConnString, Path.Combine(p, "ghs.sdf")));
            ghsDbConn.Open();
          }
          foreach (string fname in Directory.GetFiles(inputPath, "*.sql"))
          {
            try
            {
              // The checks run in the order nfpa, lanlador, ghs, so a file name holding more than one
              // of these goes to the first database that exists.
              if (nfpaPathExists == true && fname.Contains("nfpa"))
              {
                dbConnToUse = nfpaDbConn;
              }
              else if (lanladorPathExists == true && fname.Contains("lanlador"))
              {
                dbConnToUse = lanladorDbConn;
              }
              else if (ghsPathExists == true && fname.Contains("ghs"))
              {
                dbConnToUse = ghsDbConn;
              }
              else
              {
                continue;
              }
              // Script files are read as UTF-16 text, and statements are split on GO lines that
              // end in CRLF; files with other line endings run as one batch.
              StreamReader sr = new StreamReader(fname, Encoding.Unicode);
              string txt = sr.ReadToEnd();
              sr.Close();
              string[] sql = txt.Split(new string[] { "\r\nGO\r\n" }, StringSplitOptions.RemoveEmptyEntries);
              foreach (string query in sql)
              {
                using (DbCommand cmd = dbConnToUse.CreateCommand())
                {
                  cmd.CommandText = query;
                  // A failing statement is skipped and the next one still runs, so a script can
                  // partly apply.
                  try
                  {
                    cmd.ExecuteNonQuery();
                  }
                  catch (Exception)
                  {
                  }
                }
              }
            }
            catch (Exception)
            {
              //  There are many ways this may fail that are okay.
            }
          }
        }
        catch (Exception)
        {
          //  Couldn't open the database, or something else went wrong. Do nothing.
        }
        finally
        {
          // Connections are closed here whether or not opening or running succeeded; one that
          // failed to open is not in the Open state and is skipped.
          if (lanladorDbConn != null && lanladorDbConn.State == ConnectionState.Open)
          {
            lanladorDbConn.Close();
          }
          if (nfpaDbConn != null && nfpaDbConn.State == ConnectionState.Open)
          {
            nfpaDbConn.Close();
          }
          if (ghsDbConn != null && ghsDbConn.State == ConnectionState.Open)
          {
            ghsDbConn.Close();
          }
        }
      }
    }

  }
}
