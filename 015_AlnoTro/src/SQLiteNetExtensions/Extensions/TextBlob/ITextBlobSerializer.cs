using System;
using System.Linq;

namespace SQLiteNetExtensions.Extensions.TextBlob
{
    /// <summary>
    /// Generic Interface for TextBlob Serialization.
    /// </summary>
    public interface ITextBlobSerializer
    {
        /// <summary>
        /// Serializes a .NET object into string.
        /// </summary>
        /// <param name="element">The object to be serialized.</param>
        /// <returns>A string corresponding to the serialized object.</returns>
        string Serialize(object element);

        /// <summary>
        /// Deserializes an object from the specified string and type.
        /// </summary>
        /// <param name="text">The string containing the object serialized.</param>
        /// <param name="type">The type of the object to be deserialized.</param>
        /// <returns>The deserialized object.</returns>
        object Deserialize(string text, Type type);
    }
}
