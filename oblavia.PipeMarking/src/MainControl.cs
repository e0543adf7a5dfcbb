using System;
using System.Collections;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;


namespace oblavia.PipeMarking
{
	/// <summary>
	/// Host plug-in for pipe-marking labels. All work goes to one shared label form, so Load must
	/// run before any command or property that uses m_Form.
	/// </summary>
	public class MainControl:IMainControl
	{
		#region IMainControl variables

		// The properties for these variables are found in this document near the
		//  bottom edge of the class declaration.
		protected Image m_ModuleIcon;
		protected string m_ModuleName;
		//the label form
		public static frmMain m_Form;

		#endregion

		#region Constructors

		// declares the constructor declared private so no one will accidentally
		//  create this object without using the Load method.
		private MainControl()
		{
			// The resource name is the default namespace plus folder plus file name. If it does
			// not match, GetManifestResourceStream returns null and the icon cannot be built, so
			// construction fails.
			Assembly asm = Assembly.GetExecutingAssembly();
			m_ModuleIcon = Image.FromStream(asm.GetManifestResourceStream("oblavia.PipeMarking.Resources.pipe-marking-label-icon-64x64.png"));
			
			//init module name
			ResourceManager resManager = new ResourceManager("oblavia.PipeMarking.Properties.Resources", asm);
			// ResourceManager throws only when the resource set itself cannot be found. In that
			// case the assembly name is used instead. A missing "modulename" key returns null
			// without throwing, and ModuleName is then null.
			try
			{
				m_ModuleName = resManager.GetString("modulename");
			}
			catch
			{
				m_ModuleName = asm.GetName().Name;
			}
		}

		#endregion

		/// <summary>
		/// Only way to create the control. m_Form is static, so each call replaces the form that
		/// every existing instance forwards to.
		/// </summary>
		public static MainControl Load(string[] args)
		{
			// The control is built first because the form takes it as an argument.
			MainControl mc = new MainControl();
			//create the label form
			m_Form = new frmMain(mc,args);
			return mc;
		}

		#region IMainControl Members

		/// <summary>
		/// the icon that represents this module
		/// </summary>
		public System.Drawing.Image ModuleIcon
		{
			get
			{
				return m_ModuleIcon;
			}
		}

		/// <summary>
		/// prints the form with the default printer
		/// </summary>
		public void Print()
		{
            m_Form.Print();
		}

        public void QuickPrint()
        {
            m_Form.QuickPrint();
        }

		/// <summary>
		/// prints all the records in the db
		/// </summary>
		public void PrintAll()
		{
			throw new NotImplementedException();
		}

		/// <summary>
		/// prints the records the user/the intranet has selected
		/// </summary>
		public void PrintSelection()
		{
			throw new NotImplementedException();
		}

		/// <summary>
		/// opens a dialog asking the user what records and how many copies they want printed
		/// </summary>
		public void PrintCustom()
		{
			throw new NotImplementedException();
		}

        /// <summary>
		/// prints the sign with the default printer
		/// </summary>
		public void PrintSign()
		{
			m_Form.PrintSign();
		}
		/// <summary>
		/// opens a dialog box that allows users to set properties of a printer
		/// </summary>
		public void PageSetup()
		{
			throw new NotImplementedException();
		}

		/// <summary>
		/// opens a print preview dialog
		/// </summary>
		public void PrintPreview()
		{
            m_Form.PrintPreview();
		}

		/// <summary>
		/// forces the module to close
		/// </summary>
		/// <returns>a value indicating if the module(form) was closed</returns>
		public bool Close()
		{
			m_Form.Close();
			return true;
		}

		/// <summary>
		/// opens a record via openfiledialog
		/// </summary>
		/// <returns>a bool that tells you this opened a record successfully. </returns>
		public bool OpenRecord()
		{
			return m_Form.Open();
		}

       
        /// <summary>
        /// Horizontal printer calibration offset, held as a user-scoped setting that defaults to 0.
        /// Each assignment writes the settings store and redraws the label, even when the value is
        /// unchanged.
        /// </summary>
        public int XOffset
        {
            get 
            {
                return Properties.Settings.Default.xcalibrationoffset;
            }
            set 
            {
                // The new value is stored before the save, so the saved file and the redrawn label
                // both carry it.
                Properties.Settings.Default.xcalibrationoffset = value;

                //save settings
                if (MonoSupport.IsRunningOnMono)
                {
                    Properties.Settings.Default.SaveMono();
                }
                else
                {
                    Properties.Settings.Default.Save();
                }
                
                //refresh the form label
                m_Form.refreshLabel();
            }
        }
        
        /// <summary>
        /// Vertical counterpart of XOffset, with the same defaults, saving and redraw.
        /// </summary>
        public int YOffset
        {
            get
            {
                return Properties.Settings.Default.ycalibrationoffset;
            }
            set
            {
                Properties.Settings.Default.ycalibrationoffset = value;

                //save settings
                if (MonoSupport.IsRunningOnMono)
                {
                    Properties.Settings.Default.SaveMono();
                }
                else
                {
                    Properties.Settings.Default.Save();
                }

                //refresh the form label
                m_Form.refreshLabel();
            }
        }

		/// <summary>
		/// sets the default font of the module/the user
		/// </summary>
		public string DefaultFont
		{
			// Returns only the family name of the form's current font. Size and style are not
			// included.
			get
			{
				return m_Form.CurrentFont.FontFamily.Name;
			}
			set
			{
				// Every font set here is 10 points. An unknown family name does not throw. The
				// form gets a substitute family, so the getter can return a different name than
				// the one assigned.
				try
				{
					m_Form.CurrentFont=new System.Drawing.Font(value,10.0f);
				}
				catch
				{
					// Reached when the family cannot be created in the regular style. For example,
					// a family that has only italic faces gets italic here.
					m_Form.CurrentFont=new Font(value,10.0f, FontStyle.Italic);
				}
			}
		}

        #region master db

        /// <summary>
        /// searches the database
        /// </summary>
        /// <param name="srchStr">the string to search for</param>
        /// <param name="srchType">the column to search</param>
        /// <returns></returns>
        public string[] SearchDatabase(string srchStr, string srchType)
        {
            return null;
        }

        /// <summary>
        /// if the database has a previously established list of records cached, this command clears them
        /// </summary>
        public void ClearSearchResults()
        {
        }

        /// <summary>
        /// goes to the first record when a list of records is cached and displayedi if the database hasn't loaded a list of records, this defaults
        /// to opening the first record in the database.
        /// </summary>
        public void GoToFirstRecord()
        {
        }

        /// <summary>
        /// goes to the previous record when a list of records is cached and displayed. if the database hasn't loaded a list of records, this opens
        /// the previous record in the database
        /// </summary>
        public void GoToPreviousRecord()
        {
        }

        /// <summary>
        /// goes to the next record when a list of records is cached and displayed. if the database hasn't loaded a list of records, this opens the
        /// next record in the database
        /// </summary>
        public void GoToNextRecord()
        {
        }

        /// <summary>
        /// goes to the last record when a list of records is cached and displayed. if the database hasn't loaded a list of records, this opens the
        /// last record of the database
        /// </summary>
        public void GoToLastRecord()
        {
        }

        /// <summary>
        /// deletes the record identified in the database
        /// </summary>
        /// <returns></returns>
        public bool DeleteRecord()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// saves the record as whatever database/identification string the database is using.
        /// the record must already have been created. use SaveRecordAs for new records.
        /// </summary>
        /// <returns></returns>
        public bool SaveRecord()
        {
            // Passes the form's result straight through to the host.
            return m_Form.Save();
        }

        /// <summary>
        /// starts a save as dialog for saving a new record
        /// </summary>
        /// <returns></returns>
        public bool SaveRecordAs()
        {
            return m_Form.SaveAs();
        }

        /// <summary>
        /// sets the UI into New or Edit mode
        /// </summary>
        /// <param name="dm">enum DisplayMode {New,Edit}</param>
        /// <returns></returns>
        public bool SetMode(DisplayMode dm)
        {
            return true;
        }

        /// <summary>
        /// toggles functionality to browse images
        /// </summary>
        public void ShowImages()
        {

        }
        /// <summary>
        /// toggles off image browsing functionality
        /// </summary>
        public void HideImages()
        {

        }

        /// <summary>
        /// asks the user for which file to use when loading the database when this command is evoked
        /// </summary>
        /// <param name="file"></param>
        /// <returns></returns>
        public bool SetDatabaseFile(string file)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// the filename that identifies which file the database object should default to when a save operation is evoked
        /// </summary>
        public string DatabaseFile
        {
            get
            {
                return string.Empty;
            }
            set
            {
                throw new NotImplementedException();
            }
        }


        /// <summary>
        /// a list of recently loaded items
        /// </summary>
        public virtual string[] DatabaseHistory
        {
            get 
            {
                return null;
            }
        }
        #endregion masterdb

        #region edit functions

        public bool Delete()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// copies the selection if the control has a selection. 
        /// Only works for fields and if the control has a selection function.
        /// </summary>
        /// <returns></returns>
        public bool Copy()
        {
            throw new NotImplementedException();
        }


        /// <summary>
        /// when the control has focus, you can paste text. If you hit this button when you have a copied selection,
        /// it pastes in the text without formatting
        /// </summary>
        /// <returns></returns>
        public bool Paste()
        {
            throw new NotImplementedException();
        }
        public bool Cut()
        {
            throw new NotImplementedException();
        }
        public bool Undo()
        {
            throw new NotImplementedException();
        }
        public bool Redo()
        {
            throw new NotImplementedException();
        }

        #endregion editfunctions

        #region query variables

        public string ModuleName
		{
			get
			{
				return m_ModuleName;
			}
		}

		public string RecordName
		{
			get
			{
                return string.Empty;
			}
		}

		public Form MainForm
		{
			get
			{
				// The host receives the label form itself, so anything it does to this Form acts
				// on the shared m_Form.
				return m_Form;
			}
		}

        public bool DisplaySymbols
        {
            get { return false; }
        }

        /// <summary>
		/// gets an array of searchable columns
		/// </summary>
        public string[] SearchTypes
        {
            get
            {
                // An empty array, not null, so callers can enumerate it without a null check.
                return new string[] { };
            }
        }

        public bool HasImages
        {
            get { return false; }
        }


        /// <summary>
        /// Current record number in the record list
        /// </summary>
        public int RecordNumber
        {
            // -1 means there is no record list, consistent with HasDB returning false.
            get { return -1; }
        }


        /// <summary>
        /// The current count of records in the record list
        /// </summary>
        public int RecordTotal
        {
            get { return -1; }
        }

        /// <summary>
        /// a bool that determines if the object has a database attached to it
        /// </summary>
        public bool HasDB
        {
            get { return false; }
        }
        #endregion queryvariables

		#region functionality

		/// <summary>
		/// Tells the host which commands and properties to offer. Keys are the names the host looks
		/// up, and true marks an entry as supported. Hashtable.Add throws on a duplicate key, so
		/// each name may appear only once.
		/// </summary>
		public Hashtable GetFunctionalityList()
		{
			Hashtable ht=new Hashtable();
			// A new table is built on every call, so a caller can change its copy without
			// affecting later calls.
			ht.Add("Print",true);
            ht.Add("QuickPrint", true);
			ht.Add("PrintAll",false);
			ht.Add("PrintSelection",false);
			ht.Add("PrintCustom",false);
            ht.Add("PrintDieCutSheet", false);
			ht.Add("PrintPreview",true);
			ht.Add("Close",true);
			ht.Add("OpenRecord",true);
			ht.Add("SearchDatabase",false);
			ht.Add("ClearSearchResults",false);
			ht.Add("GoToFirstRecord",false);
			ht.Add("GoToPreviousRecord",false);
			ht.Add("GoToNextRecord",false);
			ht.Add("GoToLastRecord",false);
			ht.Add("DeleteRecord",false);
			ht.Add("SaveRecord",true);
			ht.Add("SaveRecordAs",true);
			ht.Add("SetNewMode",false);
			ht.Add("SetEditMode",false);
			ht.Add("ShowImages",false);
			ht.Add("HideImages",false);
			ht.Add("SetDatabaseFile",false);
			ht.Add("DefaultFont",true);
			ht.Add("DatabaseFile",false);				//this returns the path to the database the object is using when a record is saved
			ht.Add("ModuleName",true);
			ht.Add("RecordName",false);					//this returns the name of the record the module uses. i.e. a yml file name
			ht.Add("Delete",false);
			ht.Add("Cut",false);
			ht.Add("Copy",false);
			ht.Add("Paste",false);
			ht.Add("Undo",false);
			ht.Add("Redo",false);
			ht.Add("PrintSign",true);
			ht.Add("PageSetup",true);
            ht.Add("XOffset", true);
            ht.Add("YOffset", true);
            ht.Add("FullColorPrint", false);

			return ht;
		}

		#endregion functionality

		#endregion
	}
}
