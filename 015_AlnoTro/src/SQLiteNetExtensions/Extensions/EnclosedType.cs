using System;
using System.Collections.Generic;

namespace SQLiteNetExtensions.Extensions
{
    /// <summary>
    /// Type of structure that is enclosing other object.
    /// </summary>
    public enum EnclosedType
    {
        /// <summary>
        /// No enclosing structure.
        /// </summary>
        None = 0,

        /// <summary>
        /// Array structure enclosing other objects.
        /// </summary>
        Array = 1,

        /// <summary>
        /// List structure enclosing other objects.
        /// </summary>
        List = 2,

        /// <summary>
        /// Observable collection structure enclosing other objects.
        /// </summary>
        ObservableCollection = 3
    }
}
