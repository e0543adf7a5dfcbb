/*
 * Holds an ordered list of path strings that application settings store as one string through
 * DatabasePathCollectionConvertor; the IList constructor wraps the given list rather than copying
 * it.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace oblavia
{
    using System;
    using System.ComponentModel;
    using System.Configuration;
    using System.Collections;
    using System.Collections.ObjectModel;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;

    [TypeConverter(typeof(DatabasePathCollectionConvertor))]
    [SettingsSerializeAs(SettingsSerializeAs.String)]
    public class DatabasePathCollection : Collection<string>
    {
        public DatabasePathCollection() : base() { }
        public DatabasePathCollection(IList<string> list) : base(list) { }
    }
}
