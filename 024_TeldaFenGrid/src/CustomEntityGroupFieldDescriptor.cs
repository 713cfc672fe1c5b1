/*
 * Supplies a read-only grid column, captioned "Group Debug", that shows which groups a custom
 * sub-entity row belongs to. The grid calls GetValue for each row, which casts the row to
 * CustomSubEntity, reads its group list and collapses it into one string. SetValue and ResetValue
 * do nothing.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Act.Shared;
using Act.Framework;
using Act.Shared.Collections;
using Act.Framework.Groups;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;

using TeldaFen;

namespace TeldaFen.Grid
{
    public class CustomEntityGroupFieldDescriptor : PropertyDescriptor
    {
        public override bool CanResetValue(Object component)
        {
            return false;
        }

        public override Type ComponentType
        {
            get { return (typeof(MutableEntity)); }
        }

        public override String DisplayName
        {
            get { return ("Group Debug"); }
        }

        public override Object GetValue(Object component)
        {
            GroupList groups;
            bool itIsOk = false;

            do
            {
                if (itIsOk) break;

                // The component must be a CustomSubEntity, otherwise this cast throws
                // InvalidCastException.
                groups = ((CustomSubEntity)component).GetGroups(null);
                if (groups == null) break;

                if (groups.Count == 0) break;

                if (groups.Count == 1)
                {
                    return (groups[0].Name);
                }

                // With two or more groups only the first name is shown, followed by "..." to mark
                // that more exist; for groups A and B the cell reads "A...".
                return (groups[0].Name + "...");

            } while (false);

            // A null or empty group list breaks out of the single-pass loop and shows an empty
            // cell.
            return ("");
        }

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
