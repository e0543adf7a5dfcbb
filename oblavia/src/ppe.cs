namespace oblavia
{
    /// <summary>
    /// One piece of personal protective equipment on an arc-flash label. Name is the key in the
    /// database and the string table; Text is what the label shows in its language.
    /// </summary>
    public class ppe
    {
        public ppe(string name)
            : this(name, false, name)
        {
        }

        public ppe(string name, bool required)
            : this(name, required, name)
        {
        }

        public ppe(string name, bool required, string text)
        {
            Name = name;
            Required = required;
            Text = text;
        }

        public string Name { get; private set; }

        /// <summary>True when the item is checked (worn) on the label.</summary>
        public bool Required { get; set; }

        public string Text { get; set; }

        /// <summary>Lists show the item by its text, or its name before it is translated.</summary>
        public override string ToString()
        {
            return Text ?? Name;
        }
    }
}
