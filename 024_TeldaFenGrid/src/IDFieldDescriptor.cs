/*
 * Describes a read-only string grid column captioned "This ID" for mutable-entity rows. It reports
 * no reset support and never asks to be serialized. SetValue and ResetValue are empty, so nothing
 * typed in the column reaches the entity.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Act.Shared;
using Act.Framework;
using Act.Framework.Entities;
using Act.Framework.Entities.Vault;
using Act.Framework.Activities;
using Act.Framework.Notes;
using Act.Framework.Histories;
using Act.Framework.Emails;
using Act.Framework.MutableEntities;

using TeldaFen;

namespace TeldaFen.Grid
{
    public class IDFieldDescriptor : PropertyDescriptor
    {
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
            get { return ("This ID"); }
        }

        /// <summary>
        /// Read-only tells the binding grid not to open an editor for this column, which matches
        /// the empty SetValue below.
        /// </summary>
        public override bool IsReadOnly
        {
            get { return (true); }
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

        }

        public override bool ShouldSerializeValue(Object component)
        {
            return (false);
        }
    }
}
