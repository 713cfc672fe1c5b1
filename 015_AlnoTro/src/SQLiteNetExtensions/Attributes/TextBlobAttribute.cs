// Stands in for SQLiteNetExtensions' TextBlob attribute (the package isn't served): the property is kept
// as JSON text in the named text property. sqlite-net skips the property itself; DatabaseAbstract writes and reads the text.
using System;

namespace SQLiteNetExtensions.Attributes
{
    [AttributeUsage(AttributeTargets.Property)]
    public class TextBlobAttribute : SQLite.IgnoreAttribute
    {
        public TextBlobAttribute(string textProperty)
        {
            TextProperty = textProperty;
        }

        public string TextProperty { get; }
    }
}
