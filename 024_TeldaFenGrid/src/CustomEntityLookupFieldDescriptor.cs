/*
 * Shows a lookup-backed field in the grid as the lookup table's display text instead of the stored
 * key. The Field property must be set before use. GetValue reads the raw value through
 * Field.FieldDescriptor, resolves it to a lookup record and reads that record's display field.
 * SetValue writes straight back through the same FieldDescriptor, so edits store whatever value
 * the grid supplies.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;

using Act.Shared;
using Act.Framework;
using Act.Shared.Collections;

using TeldaFen;
using Act.Framework.MutableEntities;

namespace TeldaFen.Grid
{
    public class CustomEntityLookupFieldDescriptor : PropertyDescriptor
    {
        private FieldClass _Field;

        public FieldClass Field
        {
            get { return (_Field); }
            set { _Field = value; }
        }

        public override bool CanResetValue(Object component)
        {
            return (false);
        }

        public override Type ComponentType
        {
            get { return (typeof(MutableEntity)); }
        }

        public override String DisplayName
        {
            get
            {
                if (this.Field != null)
                {
                    return (this.Field.DisplayName);
                }

                return ("");
            }
        }

        public override Object GetValue(Object component)
        {
            MutableEntity entity;
            string fieldText;
            object lookupRecord;
            object displayValue;

            // Without a display field no lookup is possible: a stored value yields the marker text
            // "<DisplayName>:No Lookup Provided", and an empty field yields an empty string.
            if (this.Field.LookupTableDisplayField() == null)
            {
                if (Parser.GetString(this.Field.FieldDescriptor.GetValue(component)) != null)
                {
                    return (this.DisplayName + ":No Lookup Provided");
                }

                return ("");
            }

            entity = (MutableEntity)component;
            fieldText = Parser.GetString(this.Field.FieldDescriptor.GetValue(entity));
            // A missing stored value returns null, while a value with no matching lookup record
            // returns an empty string.
            if (fieldText == null) return (null);

            lookupRecord = this.Field.get_LookupRecord(fieldText);
            if (lookupRecord == null) return ("");

            displayValue = this.Field.LookupTableDisplayField().GetValue(lookupRecord);
            // A record whose display value is null or prints as empty is reported with the same
            // marker text as a missing display field.
            if ((displayValue == null) || string.IsNullOrEmpty(displayValue.ToString()))
            {
                return (this.DisplayName + ":No Lookup Provided");
            }

            return (displayValue);
        }

        public override bool IsReadOnly
        {
            get { return (false); }
        }

        public override Type PropertyType
        {
            get { return (typeof(String)); }
        }

        public override void ResetValue(Object component)
        {

        }

        public override void SetValue(Object component, Object value)
        {
            this.Field.FieldDescriptor.SetValue(component, value);   
        }

        public override bool ShouldSerializeValue(Object component)
        {
            return (false);
        }
    }
}
