using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;

namespace oblavia
{
    // This class is designed for any program. Don't add anything totally specific to this program ever.

    /// <summary>
    /// Custom CSV Accessor
    /// Allows retreiving values from a CSV file without loading the entire thing into memory
    /// </summary>
    /// <remarks>
    /// Numbers in CSV must not include commas, as they are used for splitting up fields.
    /// </remarks>
    public class CsvAccessor
    {
        /// <summary>
        /// Null means no read is in progress; the next ReadLine then opens FileName from the start
        /// and re-reads the header into ColumnNames.
        /// </summary>
        private StreamReader CSVReader;
        private Stream m_StreamInput;
        private string[] m_CurrentRecord;
        public string FileName
        {
            get { return m_FileName; }
            set { m_FileName = value; }
        }

        public Stream StreamInput
        {
            get { return m_StreamInput; }
            set
            {
                m_StreamInput = value;
                // Wrapping the stream here makes CSVReader non-null, so ReadLine continues from
                // the stream's current position without reading a header, and ColumnNames must
                // already be filled, for example by LoadFile.
                CSVReader = new StreamReader(m_StreamInput);
            }
        }

        public List<string> ColumnNames = new List<string>();
        public string ErrorMessage = "";

        private string m_FileName = "";
        private Dictionary<string, string> CurrentMapping = new Dictionary<string, string>();
        public CsvAccessor()
        {

        }

        /// <summary>
        /// Exceptions are swallowed because an exception escaping a finalizer ends the process.
        /// </summary>
        ~CsvAccessor()
        {
            try
            {
                if (CSVReader != null)
                {
                    CSVReader.Close();
                    CSVReader.Dispose();
                }
                if (m_StreamInput != null)
                {
                    m_StreamInput.Close();
                    m_StreamInput.Dispose();
                }
            }
            catch { }
        }

        /// <summary>
        /// Reads one line in the file and stores it internally
        /// Every time this is called, the next line is read, or null is returned if EOF reached.
        /// </summary>
        /// <returns>Dictionary where the key is the column name</returns>
        private Dictionary<string, string> ReadLine()
        {
            string FileLine = "";

            if (CSVReader == null)
            {
                CSVReader = new StreamReader(FileName);
                FileLine = CSVReader.ReadLine();

                // Read the column names on the first line every time the reading starts over.
                GetColumns(FileLine);
            }
            else //Keep reading until you get to a non-blank line
            {
                while ((FileLine = CSVReader.ReadLine()) == "") { };

            }

            // Only parse out the values if the line isn't empty
            if (FileLine != null)
            {
                // Split the comma separated values from each other
                m_CurrentRecord = SplitQuotes(FileLine, ',');

                //Create the key/value pair store
                CurrentMapping.Clear();

                //Add all the column names and their values
                for (int i = 0; i < ColumnNames.Count; i++)
                {
                    // Each row needs at least as many fields as there are column names, or
                    // indexing m_CurrentRecord throws. Add never sees a duplicate key because
                    // GetColumns suffixes repeated names.
                    CurrentMapping.Add(ColumnNames[i], m_CurrentRecord[i]);
                }

                //Return that pair
                return new Dictionary<string, string>(CurrentMapping);
            }
            else //Return null if we have reached EOF
            {
                // Closing the reader also closes its underlying stream. Setting it to null makes
                // the following ReadNext reopen FileName and start again from the header.
                CSVReader.Close();
                CSVReader = null;
                return null;
            }

        }

        /// <summary>
        /// Just a wrapper that gets rid of double quotes around fields and splits on commas with fields that contain them. 
        /// </summary>
        /// <param name="value"></param>
        /// <param name="delimiter"></param>
        /// <returns></returns>
        public string[] SplitQuotes(string value, params char[] delimiter)
        {
            List<String> stack = new List<String>();
            // Splitting on the quote separators leaves quoted content at odd indexes, which is
            // kept whole, commas included, and unquoted text at even indexes, which is split on
            // the delimiter. Example: a,"b,c",d gives a | b,c | d. Empty unquoted pieces, such as
            // the one before a leading quote, add no field. Only the comma is recognised next to
            // quotes, whatever delimiter is passed.
            String[] splitQuotes = value.Split(new[] { ",\"", "\",", "\"", }, StringSplitOptions.None);
            for (int i = 0; i < splitQuotes.GetLength(0); i++)
                if ((i + 1) % 2 == 0)
                    stack.Add(splitQuotes[i]);
                else if (splitQuotes[i] != "")
                    stack.AddRange(splitQuotes[i].Split(delimiter));
            return stack.ToArray();

        }



        /// <summary>
        /// Reads the next line of the file
        /// </summary>
        /// <returns>true if there is another line, false if EOF</returns>
        public bool ReadNext()
        {
            if (ReadLine() != null)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Fetches the data for a specified column in the current record of the CSV
        /// </summary>
        /// <param name="ColumnName"></param>
        /// <returns></returns>
        public string FetchData(string ColumnName)
        {
            // Header names are stored lower-cased and space-trimmed, and Contains is
            // case-sensitive, so "Name" does not match "name". Unknown columns and failed lookups
            // both return "".
            if (CurrentMapping != null && ColumnNames != null && ColumnNames.Contains(ColumnName))
            {
                try
                {
                    if (CurrentMapping.ContainsKey(ColumnName))
                    {
                        return CurrentMapping[ColumnName];
                    }
                    else
                    {
                        return "";
                    }
                }
                catch
                {
                    return "";
                }
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// Fetches a copy of the entire current mapping.
        /// </summary>
        /// <returns>Object mapping</returns>
        public Dictionary<string, string> FetchMapping()
        {
            //If the file isn't loaded, stop, otherwise, send back copy of last mapping
            if (CSVReader == null)
            {
                // With no open reader, including after EOF, the stored mapping is reset and null
                // is returned instead of stale values.
                CurrentMapping = new Dictionary<string, string>();
                return null;
            }
            else
            {
                return new Dictionary<string, string>(CurrentMapping);
            }

        }

        public string[] CurrentRecord
        {
            get
            {
                // Mirrors FetchMapping: once the reader is closed, the last record is discarded.
                if (CSVReader == null)
                {
                    m_CurrentRecord = null;
                    return null;
                }
                else
                {
                    return m_CurrentRecord;
                }
            }
        }

        /// <summary>
        /// Checks that the given file in the specified PathName is a .csv and not something else
        /// </summary>
        /// <param name="PathName"></param>
        /// <returns>true if the file is .csv</returns>
        private bool CheckFileExtension(string PathName)
        {
            // The extension is the text after the last dot, or the whole path if there is none.
            // Only the three listed casings are accepted, so "cSv" is rejected.
            string[] PathNames = PathName.Split('.');
            string filenameExtension = PathNames[PathNames.Length - 1];
            if (filenameExtension == "csv" || filenameExtension == "CSV" || filenameExtension == "Csv")
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Retrieves the text sperated by commas in the current record that lies at a specific index. 
        /// </summary>
        /// <param name="Record">Current Record to Use</param>
        /// <param name="Index">Index of interest comma seperated fields</param>
        /// <returns>String at that index</returns>
        private string GetItemAtIndex(string Record, int Index)
        {
            string[] Columns = SplitQuotes(Record, ',');
            // An out-of-range index returns "" rather than throwing.
            if (Columns.Length > Index && Index >= 0)
            {
                return Columns[Index];
            }
            else
            {
                return "";
            }

        }

        /// <summary>
        /// Gets the columns in the current file by reading the first line
        /// </summary>
        private void GetColumns(string Record)
        {
            //Empty out the last set of columns
            ColumnNames.Clear();
            // Names are lower-cased, then trimmed of spaces, and blank header fields are skipped.
            // Repeats get a numeric suffix starting at 2. Example: Id, Name ,name,NAME gives id,
            // name, name2, name3.
            string[] Columns = SplitQuotes(Record, ',');
            for (int i = 0; i < Columns.Length; i++)
            {
                if (Columns[i] != "")
                {
                    if (!this.ColumnNames.Contains(TrimWhiteSpace(Columns[i].ToLower())))
                    {
                        ColumnNames.Add(TrimWhiteSpace(Columns[i].ToLower()));
                    }
                    else
                    {
                        int j = 2;
                        while (ColumnNames.Contains(TrimWhiteSpace(Columns[i].ToLower()) + j.ToString()))
                        {
                            j++;
                        }
                        ColumnNames.Add(TrimWhiteSpace(Columns[i].ToLower()) + j.ToString());
                    }
                }
            }
        }

        /// <summary>
        /// Gets or sets a field of the last read line by its index
        /// </summary>
        /// <param name="i"></param>
        /// <returns></returns>
        public string this[int i]
        {
            // There is no bounds check, and this throws if no record has been read. The setter
            // changes only the field array, so FetchData still returns the value read from the
            // file.
            get { return this.m_CurrentRecord[i]; }
            set { m_CurrentRecord[i] = value; }
        }

        /// <summary>
        /// Gets the index number of the last time the specified column name appears
        /// </summary>
        /// <param name="ColumnName">Name of the column as it occurs in the header of the CSV file</param>
        /// <returns>Integer of the index of the last occurence, -1 if not found</returns>
        private int GetIndex(string ColumnName)
        {
            // Returns the last match. Names from GetColumns are unique, so this is also the only
            // match.
            int Index = 0;
            int ReturnIndex = -1;
            foreach (string s in this.ColumnNames)
            {
                if (s == ColumnName)
                {
                    ReturnIndex = Index;
                }
                Index++;
            }
            return ReturnIndex;
        }



        /// <summary>
        /// Opens up a CSV file and reads its column names
        /// </summary>
        /// <param name="uploadFileName">path to file to open</param>
        /// <returns>true if the open is successful</returns>
        public bool LoadFile(string uploadFileName)
        {
            FileName = uploadFileName;
            return LoadFile();
        }

        /// <summary>
        /// Only the header is read, through a separate reader that is disposed at once, and
        /// CSVReader is left untouched. Exceptions from opening the file propagate to the caller.
        /// ErrorMessage is set on failure and is not cleared on success.
        /// </summary>
        public bool LoadFile()
        {
            if (CheckFileExtension(FileName))
            {
                string FirstLine = "";
                using (StreamReader reader = new StreamReader(FileName))
                {
                    FirstLine = reader.ReadLine();
                }
                if (FirstLine != null)
                {

                    GetColumns(FirstLine);

                    if (ColumnNames.Count > 0)
                    {
                        return true;
                    }
                    else
                    {
                        this.ErrorMessage = "No column names could be found. Are you sure the file is formatted correctly?";
                        return false;
                    }
                }
                else
                {
                    this.ErrorMessage = "CSV File given does not contain any records";
                    return false;
                }
            }
            else
            {
                this.ErrorMessage = "File is not the correct type. Please specify a CSV file.";
                return false;
            }
        }

        public string TrimWhiteSpace(string Input)
        {
            string FixedInput = "";
            // Only the space character is stripped, not tabs. Empty or all-space input returns "".
            for (int i = 0; i < Input.Length; i++)
            {
                if (Input[i] != ' ')
                {
                    FixedInput = Input.Substring(i);
                    break;
                }
            }
            for (int i = FixedInput.Length - 1; i >= 0; i--)
            {
                if (FixedInput[i] != ' ')
                {
                    FixedInput = FixedInput.Substring(0, i + 1);
                    break;
                }
            }
            return FixedInput;
        }
    }
}
