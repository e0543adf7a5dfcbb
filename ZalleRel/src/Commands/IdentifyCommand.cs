/*
 * Handles the identify command. It takes a database path from args[1], hands it to the shared
 * settings, and prints the schema name and version that SchemaComparer matches, or an error line.
 */
namespace ZalleRel.Commands
{
  using System;

  using ZalleRel;
  internal class IdentifyCommand : Command, ICommand
  {
    public IdentifyCommand()
    {
    }

    /// <summary>
    /// Uses the caller's settings in place of the default one, so an existing server connection and
    /// search paths carry over.
    /// </summary>
    public IdentifyCommand(DSDBTSettings settings)
    {
      m_Settings = settings;
    }

    public bool Execute(string[] args)
    {
      ParseOptions(args);
      // Returns true even when no path was given or SetServer rejected it.
      return true;
    }

    /// <summary>
    /// Expects the database path at args[1]; SetServer prints why a path is not taken.
    /// </summary>
    private void ParseOptions(string[] args)
    {
      if (args.Length < 2)
      {
        Console.WriteLine(E_SERVER_UNSET);
        return;
      }

      if (m_Settings.SetServer(args[1]))
        IdentifyDatabase(m_Settings);
    }

    public static SchemaVersion IdentifyDatabase(DSDBTSettings settings)
    {
      SchemaVersion dbSchema = SchemaComparer.CompareSchemas(settings.Server);

      if (dbSchema != null)
      {
        Console.WriteLine("File is an {0} database, version {1}", dbSchema.Name, dbSchema.VersionString);
      }
      else
      {
        Console.WriteLine("ERROR: File is not a recognized DuraSuite database");
      }

      return dbSchema;
    } 

  }
}
