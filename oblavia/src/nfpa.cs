/*
 * Every property except SpecificHazards reads and writes values through the base Label's
 * string-keyed indexer, so each property is a typed view over a stored entry. Some entries have
 * two views: "healthHazards" is shared by HealthHazards and HealthHazardList, "organHazards" by
 * OrganHazards and OrganHazardList. Setting Symbols also rewrites SymbolNames, so the two stay in
 * step only when symbols are assigned through Symbols. Integer ratings come back as -1 while
 * unset.
 */
using System;
using printlib;
using System.Collections.Generic;
using System.Drawing;

namespace oblavia
{
    /// <summary>
    /// Class to build NFPA labels that can be printed to various media
    /// </summary>
    public class nfpa : Label
    {
        /// <summary>
        /// Gets or sets the personal protective equipment
        /// </summary>
        public string PPE
        {
            // When the key holds nothing, the getter returns null; otherwise it returns the
            // ToString of whatever object is stored there.
            get { return (this["ppe"] == null) ? null : this["ppe"].ToString(); }
            set { this["ppe"] = value; }
        }

        /// <summary>
        /// Gets or sets the storage directions
        /// </summary>
        public string Storage
        {
            get { return (this["storage"] == null) ? null : this["storage"].ToString(); }
            set { this["storage"] = value; }
        }

        public string[] HealthHazardList
        {
            get 
            {
                if (this["healthHazards"] == null) return null;
                // Split keeps empty pieces, so a trailing period yields a final empty string:
                // "Toxic. Irritant." gives {"Toxic", "Irritant", ""}. A period inside a
                // description also splits it.
                string[] hazards = this["healthHazards"].ToString().Split(new char[] { '.' });
                string[] ret = new string[hazards.Length];
                for (int i = 0; i < ret.Length;i++)
                {
                    ret[i] = hazards[i].Trim();
                }
                return ret;
            }
            set 
            {
                string[] list = value;
                string ret = null;
                if (list != null)
                {
                    // A null list stores null, but an empty array stores "", which the getter then
                    // reads back as a one-element array holding "".
                    ret = "";
                    for (int i = 0; i < list.Length; i++)
                    {
                        ret += list[i];
                        if (i < list.Length - 1)
                        {
                            // The separator is written only between items, so {"A", "B"} is stored
                            // as "A. B". The getter's Trim removes the space when it is read back.
                            ret += ". ";
                        }
                    }
                }
                this["healthHazards"] = ret;
            }
        }

        public string[] OrganHazardList
        {
            get
            {
                if (this["organHazards"] == null) return null;
                // This is the same entry that OrganHazards exposes as raw text. The text is split
                // on commas with empty pieces kept, and each piece is trimmed.
                string[] hazards = this["organHazards"].ToString().Split(new char[] { ',' });
                string[] ret = new string[hazards.Length];
                for (int i = 0; i < ret.Length; i++)
                {
                    ret[i] = hazards[i].Trim();
                }
                return ret;
            }
            set
            {
                string[] list = value;
                string ret = null;
                if (list != null)
                {
                    ret = "";
                    for (int i = 0; i < list.Length; i++)
                    {
                        ret += list[i];
                        if (i < list.Length - 1)
                        {
                            ret += ", ";
                        }
                    }
                }
                this["organHazards"] = ret;
            }
        }

        /// <summary>
        /// Gets or sets the comma-separated names of the symbols
        /// </summary>
        public string SymbolNames
        {
            get { return (this["symbolNames"] == null) ? null : this["symbolNames"].ToString(); }
            set { this["symbolNames"] = value; }
        }

        public List<SpecificHazard> SpecificHazards { get; set; }

        /// <summary>
        /// User comments for the label
        /// </summary>
        public string Comments
        {
            get { return (this["comments"] == null) ? null : this["comments"].ToString(); }
            set { this["comments"] = value; }
        }

        /// <summary>
        /// The graphic items (SVGs or other images, etc.)
        /// </summary>
        public Symbol[] Symbols
        {
            get { return this["symbols"] as Symbol[]; }
            set
            {
                // Starting from an empty string means a null or empty array sets SymbolNames to ""
                // rather than null.
                string names = string.Empty;
                // Lets build a list of symbol names
                if (value != null && value.GetLength(0) > 0)
                {
                    foreach (Symbol sym in value)
                    {
                        if (sym != null)
                        {
                            // Null entries are skipped, and a comma is added after every name. The
                            // last comma is removed afterwards, so names "a", null, "b" produce
                            // "a,b".
                            names += sym.Name + ",";
                            
                        }
                    }
                    if (names != string.Empty)
                    {
                        names = names.Remove(names.Length - 1);
                    }
                }
                // SymbolNames is written before the array itself is stored. The getter returns
                // null if the stored value is not a Symbol array.
                this.SymbolNames = names;
                this["symbols"] = value;
            }
        }


        #region Label properties

        /// <summary>
        /// Gets or sets the reactivity hazard
        /// </summary>
        public int ReactivityRating
        {
            // The cast unboxes the stored object, so it works only if the entry holds a boxed int,
            // as the setter stores. A value of another type under this key would throw
            // InvalidCastException.
            get { return (this["reactivityRating"] != null) ? (int)this["reactivityRating"] : -1; }
            set { this["reactivityRating"] = value; }
        }


        /// <summary>
        /// Gets or sets the fire hazard
        /// </summary>
        public int FireRating
        {
            get { return (this["fireRating"] != null) ? (int)this["fireRating"] : -1; }
            set { this["fireRating"] = value; }
        }


        /// <summary>
        /// Gets or sets the health hazard
        /// </summary>
        public int HealthRating
        {
            get { return (this["healthRating"] != null) ? (int)this["healthRating"] : -1; }
            set { this["healthRating"] = value; }
        }

        /// <summary>
        /// Gets or sets the affected organs, comma-separated
        /// </summary>
        public string OrganHazards
        {
            // This returns the raw comma-separated text behind OrganHazardList. Assigning here
            // replaces what that list reads.
            get { return (this["organHazards"] == null) ? null : this["organHazards"].ToString(); }
            set { this["organHazards"] = value; }
        }

        /// <summary>
        /// Gets or sets the health hazard descriptions
        /// </summary>
        public string HealthHazards
        {
            // This returns the raw period-separated text behind HealthHazardList.
            get { return (this["healthHazards"] == null) ? null : this["healthHazards"].ToString(); }
            set { this["healthHazards"] = value; }
        }

        /// <summary>
        /// Gets or sets the signal word
        /// </summary>
        public string SignalWord
        {
            get { return (this["signalWord"] == null) ? null : this["signalWord"].ToString(); }
            set { this["signalWord"] = value; }
        }


        /// <summary>
        /// Gets or sets the Chemical Abstracts Service Registry Number
        /// </summary>
        public string CASNumber
        {
            get { return (this["cas"] == null) ? null : this["cas"].ToString(); }
            set { this["cas"] = value; }
        }


        /// <summary>
        /// Gets or sets the name of the chemical
        /// </summary>
        public string ChemicalName
        {
            get { return (this["name"] == null) ? null : this["name"].ToString(); }
            set { this["name"] = value; }
        }

        #endregion


        #region Constructors

        /// <summary>
        /// Creates a new instance of the NFPALabel
        /// </summary>
        public nfpa(int w, int h, bool l)
            : base(w, h, l)
        {
            // The list is created here so callers can add to it without a null check. It is a
            // plain property, not an indexer entry, so it is kept apart from the keyed label data.
            this.SpecificHazards = new List<SpecificHazard>();
        }


        public nfpa()
            : base(0, 0, false)
        {
            // The parameterless form passes width 0, height 0 and false to the base constructor.
            this.SpecificHazards = new List<SpecificHazard>();
        }

        #endregion


        #region Methods

        public static nfpa getBlank()
        {
            return new nfpa();
        }

        public static nfpa getBlank(nfpa lbl)
        {
            // Only the size and orientation are copied. None of the keyed data or specific hazards
            // carry over, and a null lbl throws NullReferenceException.
            return new nfpa(lbl.Width, lbl.Height, lbl.Landscape);
        }

        #endregion

        #region Customized Classes

        public class SpecificHazard
        {
            public int Id { get; set; }
            public string Name { get; set; }
            public string Ext { get; set; }
            public SvgImage Image { get; set; }

            public SpecificHazard(int id, string name, string filename, string ext)
            {
                this.Id = id;
                this.Name = name;
                // With a null or empty filename, Image stays null. Any exception from the SvgImage
                // constructor is not caught here.
                if (!String.IsNullOrEmpty(filename))
                {
                    this.Image = new SvgImage(filename);
                }
                this.Ext = ext;
            }
        }

        #endregion Customized Classes
    }
}
