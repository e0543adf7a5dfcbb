using System;
using System.Collections;
using printlib;

namespace oblavia
{
    /// <summary>
    /// Class to build arc-flash labels that can be printed to various media. The fields are kept
    /// in the base indexer; a new label starts with an empty PPE table, empty identifiers, the
    /// default language left to the module, AC voltage and today's assessment date.
    /// </summary>
    public class lanlador : Label
    {
        #region Label properties

        public string EquipmentID
        {
            get { return GetString("equipmentId"); }
            set { this["equipmentId"] = value; }
        }

        /// <summary>EasyPower's bus name; only its read-only databases name a label this way.</summary>
        public string BusName
        {
            get { return GetString("busName"); }
        }

        public string Category
        {
            get { return GetString("category"); }
            set { this["category"] = value; }
        }

        /// <summary>Incident energy.</summary>
        public string Rating
        {
            get { return GetString("rating"); }
            set { this["rating"] = value; }
        }

        public string WorkingDistance
        {
            get { return GetString("workingDistance"); }
            set { this["workingDistance"] = value; }
        }

        /// <summary>Arc-flash protection boundary.</summary>
        public string Boundary
        {
            get { return GetString("boundary"); }
            set { this["boundary"] = value; }
        }

        public string VAC
        {
            get { return GetString("vac"); }
            set { this["vac"] = value; }
        }

        /// <summary>1 for AC, 0 for DC (the index in the AC/DC box).</summary>
        public int IsAC
        {
            get { return (int)this["isAC"]; }
            set { this["isAC"] = value; }
        }

        /// <summary>When the shock hazard applies, e.g. "Cover is open".</summary>
        public string Condition
        {
            get { return GetString("condition"); }
            set { this["condition"] = value; }
        }

        public string LimitedApproachBoundary
        {
            get { return GetString("limited"); }
            set { this["limited"] = value; }
        }

        public string RestrictedApproachBoundary
        {
            get { return GetString("restricted"); }
            set { this["restricted"] = value; }
        }

        public string ProhibitedApproachBoundary
        {
            get { return GetString("prohibited"); }
            set { this["prohibited"] = value; }
        }

        public string Comments
        {
            get { return GetString("comments"); }
            set { this["comments"] = value; }
        }

        public string Project
        {
            get { return GetString("project"); }
            set { this["project"] = value; }
        }

        public string Language
        {
            get { return GetString("language"); }
            set { this["language"] = value; }
        }

        public int Language_ID
        {
            get { return (int)this["languageId"]; }
            set { this["languageId"] = value; }
        }

        public string MinArcRatingPPE
        {
            get { return GetString("minArcRatingPPE"); }
            set { this["minArcRatingPPE"] = value; }
        }

        public DateTime DateOfAssessment
        {
            get { return (DateTime)this["dateOfAssessment"]; }
            set { this["dateOfAssessment"] = value; }
        }

        /// <summary>0 danger, 1 warning, 2 caution, 3 no signal word.</summary>
        public int DangerLevel
        {
            get { return (int)this["dangerLevel"]; }
            set { this["dangerLevel"] = value; }
        }

        /// <summary>1 shows the PPE category, 0 the incident energy.</summary>
        public int ShowCategory
        {
            get { return (int)this["showCategory"]; }
            set { this["showCategory"] = value; }
        }

        /// <summary>The label's PPE items (ppe) by name.</summary>
        public Hashtable PPEItems
        {
            get { return (Hashtable)this["ppeItems"]; }
            set { this["ppeItems"] = value; }
        }

        #endregion

        #region Constructors

        public lanlador(int w, int h, bool landscape)
            : base(w, h, landscape)
        {
            this["equipmentId"] = string.Empty;
            this["busName"] = string.Empty;
            this["project"] = string.Empty;
            this["language"] = string.Empty;
            this["minArcRatingPPE"] = string.Empty;
            IsAC = 1;
            Language_ID = 0;
            DateOfAssessment = DateTime.Now;
            DangerLevel = 0;
            ShowCategory = 0;
            PPEItems = new Hashtable();
        }

        public lanlador()
            : this(0, 0, false)
        {
        }

        #endregion

        #region Methods

        public static lanlador getBlank()
        {
            return new lanlador();
        }

        /// <summary>
        /// Only the size and orientation are copied.
        /// </summary>
        public static lanlador getBlank(lanlador lbl)
        {
            return new lanlador(lbl.Width, lbl.Height, lbl.Landscape);
        }

        private string GetString(string key)
        {
            return (this[key] == null) ? null : this[key].ToString();
        }

        #endregion
    }
}
