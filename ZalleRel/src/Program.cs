/*
 * Chooses a command from the first argument, ignoring case, then runs it with the whole argument
 * array. Any exception it throws is printed with its stack trace instead of ending the process. An
 * empty argument list or an unrecognised name falls back to the help command.
 */
using System;
using System.Threading;

using ZalleRel.Resources;
using ZalleRel.Commands;

namespace ZalleRel
{
    class Program
    {
        static DSDBTSettings s_Settings = new DSDBTSettings();

        static void Main(string[] args)
        {
            ICommand command = null;

            if (args.Length > 0)
            {
                switch (args[0].ToLower())
                {
                    case "merge":
                        command = new MergeCommand();
                        break;
                    case "applysql":
                    case "sql":
                        command = new ApplySqlCommand();
                        break;
                    case "help":
                        command = new PrintHelpCommand();
                        break;
                    case "id":
                    case "identify":
                        command = new IdentifyCommand();
                        break;
                    case "up":
                    case "update":
                        command = new UpdateCommand();
                        break;
                    case "xml":
                    case "xmlschema":
                    case "schema":
                        command = new XmlSchemaCommand();
                        break;
                    default:
                        command = new PrintHelpCommand();
                        // The notice is written before Execute runs, so it appears above whatever
                        // the help command prints.
                        Console.WriteLine();
                        Console.WriteLine("Unknown operation - {0}", args[0]);
                        break;
                }
            }
            else
            {
                command = new PrintHelpCommand();
            }

            try
            {
                // The full array is passed, so each command sees its own name at args[0], which is
                // why MergeCommand starts parsing at index 1. The returned value is ignored.
                command.Execute(args);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                Console.WriteLine(ex.StackTrace);
            }

            // Holds the console output on screen for a second before the process ends.
            Thread.Sleep(1000);
        }
    }
}
