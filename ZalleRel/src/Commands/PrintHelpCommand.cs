namespace ZalleRel.Commands
{
  using System;
  using System.Reflection;

  using ZalleRel;
  internal class PrintHelpCommand : Command, ICommand
  {
    public bool Execute(string[] args)
    {
      PrintHelp();
      return true;
    }

    private static void PrintHelp()
    {
      Assembly assembly = Assembly.GetExecutingAssembly();
      // The version comes from the assembly's metadata, so it follows whatever version the build
      // stamps on it.
      Version version = assembly.GetName().Version;
      Console.WriteLine("ZalleRel {0}", version.ToString());
      Console.WriteLine("Copyright (c) 2016 Northwind Works, Inc. All rights reserved.");
      Console.WriteLine();
      // The usage line names the program dsdbtool, and the summary lists only help, merge, sql and
      // update.
      Console.WriteLine("dsdbtool <command> <settings>");
      Console.WriteLine();
      Console.WriteLine("help     : Prints this text.");
      Console.WriteLine("merge    : Merges two chemical databases that share a common schema.");
      Console.WriteLine("sql      : Applies SQL statements stored in files to the databases.");
      Console.WriteLine("update   : Updates a database from its current version to the new version.");
    }

    private void PrintHelpMerge()
    {
      Console.WriteLine("dsdbtool merge -v <current> -c <database> -s <database>");
      Console.WriteLine();
      Console.WriteLine("Options");
      Console.WriteLine("-------");
      Console.WriteLine("-e       - Search for additional databases in Virtual Store.");
    }

    private void PrintHelpUpdate()
    {
      // The <current>:<new> form matches SetVersion, which splits on the colon into current and
      // new version.
      Console.WriteLine("dsdbtool update -v <current>:<new> <database>");
      Console.WriteLine();
      Console.WriteLine("Options");
      Console.WriteLine("-------");
      Console.WriteLine("-e       - Search for additional databases in Virtual Store.");
    }

    /// <summary>
    /// Prints nothing, so these topics have no help text of their own.
    /// </summary>
    private void PrintHelpApplySql()
    {
    }

    private void PrintHelpXmlSchema()
    {
    }

    private void PrintHelpIdentify()
    {
    }
  }
}
