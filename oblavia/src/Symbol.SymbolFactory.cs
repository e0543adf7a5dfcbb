using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;

namespace oblavia
{
    public partial class Symbol
    {
        /// <summary>
        /// Creates and maintains a list of Symbol references - each symbol is unique and only one symbol can exist for any instance
        /// </summary>
        public class SymbolFactory
        {
            /// <summary>
            /// Provides a list for unique symbols added to the factory library. Prevents memory consumption from redundant
            /// symbols being loaded from local files
            /// </summary>
            private static Dictionary<string, Symbol> s_Symbols = new Dictionary<string, Symbol>();


            #region Methods
            /// <summary>
            /// Gets a symbol from the factory. If the symbol does not exist, it creates one using information
            /// passed in via the parameters (primarily filename).
            /// </summary>
            /// <param name="name">Name of the symbol</param>
            /// <param name="filename">Full path and filename of the image file</param>
            /// <returns>Symbol from Symbol Factory</returns>
            public static Symbol CreateSymbol(string name, string filename)
            {
                // Empty bounds leave a cached symbol's rectangle as it is, and give a newly loaded
                // one a zero rectangle.
                return CreateSymbol(name, filename, RectangleF.Empty);
            }


            /// <summary>
            /// Gets a symbol from the factory. If the symbol does not exist, it creates one using information
            /// passed in via the parameters (primarily filename). Bounds will likely be changed.
            /// </summary>
            /// <param name="name">Name of the symbol</param>
            /// <param name="filename">Full path and filename of the image file</param>
            /// <param name="bounds">Size of the symbol</param>
            /// <returns>Symbol from Symbol Factory</returns>
            public static Symbol CreateSymbol(string name, string filename, RectangleF bounds)
            {
                Symbol retVal = null;

                // Locking on the type object serialises every caller, so the lookup and the add
                // below act as one step on the shared static dictionary.
                lock (typeof(Symbol.SymbolFactory))
                {
                    // Recreates the cache if the static field is null.
                    if (s_Symbols == null)
                    {
                        s_Symbols = new Dictionary<string, Symbol>();
                    }

                    try
                    {
                        // The key is the filename alone. A later call with the same file but
                        // another name returns the first Symbol, and its name is kept.
                        if (!s_Symbols.TryGetValue(filename, out retVal))
                        {
                            // LoadSymbol returns null for a missing file, an unlisted extension or
                            // a failed load. That null is stored too, so later calls for that
                            // filename find the entry and do not try the load again.
                            s_Symbols.Add(filename, LoadSymbol(name, filename, bounds));
                            // Read back so that retVal is the instance the dictionary now holds.
                            s_Symbols.TryGetValue(filename, out retVal);
                        }
                        else if (bounds != RectangleF.Empty && retVal != null)  // At this point we have the symbol (null for a file that did not load) and only change the bounds so they aren't at 0, 0
                        {
                            // The existing shared instance is moved rather than replaced.
                            retVal.SetBounds(bounds);
                        }
                    }
                    catch(ArgumentNullException ane) // If a key is null
                    {
                        // A null filename makes the dictionary throw here. The call then returns
                        // null.
                        Console.WriteLine("Exception in SymbolFactory.CreateSymbol(string, string, RectangleF): {0}", ane.Message);
                    }
                    catch(ArgumentException ae) // If a key is already in the dictionary
                    {
                        // ArgumentNullException derives from ArgumentException, so the more
                        // specific catch has to come before this one.
                        Console.WriteLine("Exception in SymbolFactory.CreateSymbol(string, string, RectangleF): {0}", ae.Message);
                    }
                }

                return retVal;
            }


            /// <summary>
            /// Load the specified file as an Symbol object for printing
            /// </summary>
            /// <param name="name">Name to give to the symbol if the image print file is not the desired display name</param>
            /// <param name="filename">Full path and filename of the file to be loaded</param>
            /// <param name="bounds">Size and location to draw the symbol when printed</param>
            /// <returns>A newly-instantiated Symbol object</returns>
            private static Symbol LoadSymbol(string name, string filename, RectangleF bounds)
            {
                if (File.Exists(filename))
                {
                    // The extension is upper-cased, so ".png" and ".PNG" both match. Any extension
                    // not listed falls through to return null.
                    switch (Path.GetExtension(filename.ToUpperInvariant()))
                    {
                        case ".PNG":
                        case ".JPG":
                        case ".GIF":
                        case ".BMP":
                        case ".EMF":
                        case ".WMF":
                        case ".SVG":
                            try
                            {
                                // Any exception thrown while the SvgImage is built turns into a
                                // null result.
                                return new Symbol(name, filename, new SvgImage(filename), bounds);
                            }
                            catch
                            {
                                return null;
                            }
                    }
                }
                return null;
            }
            #endregion // Methods
        }
    }
}
