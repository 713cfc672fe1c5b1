// Stand-in for Act! (Act.Framework.Database): the field member SalesCloser's table set-up calls.
using System;

namespace Act.Framework.Database
{
    public partial class FieldDescriptor
    {
        /// <summary>The value a new record's field starts with, kept with the saved field's column.</summary>
        public object DefaultValue
        {
            get { return Column == null || Column.DefaultValue is DBNull ? null : Column.DefaultValue; }
            set
            {
                if (Column == null) throw new InvalidOperationException("Save the field before giving it a default value.");
                Column.DefaultValue = value ?? DBNull.Value;
            }
        }
    }
}
