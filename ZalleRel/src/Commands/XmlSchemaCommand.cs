/*
 * Writes the XSD describing a database's schema to a file. Execute parses the server and output
 * options into m_Settings, picking an unused file name beside the database when no output is
 * given. XmlSchema then builds a DataSet from the connection through SchemaComparer and saves its
 * XML schema as UTF-16 text.
 */
using System;
using System.Data.Common;
using System.IO;
using System.Text;

namespace ZalleRel.Commands {
    internal class XmlSchemaCommand : Command, ICommand {
        #region ICommand Members

        public bool Execute(String[] args) {
            if (ParseOptions(args) && XmlSchema()) {
                return true;
            }

            return false;
        }

        #endregion

        /// <summary>
        /// A bare final argument is the server path, and -s or -out in last position fails for lack
        /// of an operand. Other unknown arguments only print a warning.
        /// </summary>
        private Boolean ParseOptions(String[] args) {
            for (Int32 i = 1; i < args.Length; i++) {
                if (args[i] == "-s") {
                    if (i + 1 >= args.Length) {
                        Console.WriteLine("Error: -s requires path to server database file.");
                        return false;
                    }
                    if (!m_Settings.SetServer(args[++i])) {
                        return false;
                    }
                }
                else if (args[i] == "-out") {
                    if (i + 1 >= args.Length) {
                        Console.WriteLine("Error: -out requires path to output file.");
                        return false;
                    }
                    if (!m_Settings.SetOutputFile(args[++i])) {
                        return false;
                    }
                }
                else if (i == args.Length - 1) {
                    if (!m_Settings.SetServer(args[i])) {
                        return false;
                    }
                }
                else {
                    Console.WriteLine(E_FMT_ARGUNKOWN, args[i]);
                }
            }

            if (m_Settings.Server == null || String.IsNullOrEmpty(m_Settings.ServerPath)) {
                Console.WriteLine(E_SERVER_UNSET);

                return false;
            }

            // With no -out, the file goes beside the database. For data\app.sdf it tries app.xml,
            // then app (1).xml, app (2).xml and so on, taking the first name with no existing
            // file.
            if (String.IsNullOrEmpty(m_Settings.OutFile)) {
                var dbDir = Path.GetDirectoryName(m_Settings.ServerPath);
                var dbFile = Path.GetFileNameWithoutExtension(m_Settings.ServerPath);
                if (!File.Exists(Path.Combine(dbDir, dbFile + ".xml"))) {
                    if (!m_Settings.SetOutputFile(Path.Combine(dbDir, dbFile + ".xml"))) {
                        return false;
                    }
                }
                else {
                    var i = 1;
                    // The empty loop body only advances i until the numbered name is free.
                    for (; File.Exists(Path.Combine(dbDir, String.Format("{0} ({1}).xml", dbFile, i))); i++) ;
                    if (!m_Settings.SetOutputFile(Path.Combine(dbDir, String.Format("{0} ({1}).xml", dbFile, i)))) {
                        return false;
                    }
                }
            }

            return true;
        }

        private Boolean XmlSchema() {
            var xmlSchema = GetXmlSchema(m_Settings.Server);
            // Passing false for append replaces any existing file, and Encoding.Unicode writes
            // UTF-16 with a byte-order mark.
            using (var fStream = new StreamWriter(m_Settings.OutFile, false, Encoding.Unicode)) {
                fStream.Write(xmlSchema);
            }
            Console.WriteLine("Xml schema written to {0}.", m_Settings.OutFile);

            return true;
        }

        public String GetXmlSchema(DbConnection dataConn) {
            Console.WriteLine("Creating XML schema representation for {0}...", m_Settings.ServerPath);

            // Only the schema text is kept, so the DataSet is disposed as soon as that text has
            // been taken.
            var dtSet = SchemaComparer.GetDataSet(dataConn);
            var xmlSchema = dtSet.GetXmlSchema();
            dtSet.Dispose();

            return xmlSchema;
        }
    }
}
