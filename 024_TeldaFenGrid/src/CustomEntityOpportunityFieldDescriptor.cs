/*
 * Gives the grid an editable "Opportunity" column for custom sub-entity rows. GetValue summarises
 * the row's opportunity list as one string in the same way the group column does. SetValue accepts
 * only an OpportunityList and replaces the row's opportunities with it.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Act.Shared;
using Act.Framework;
using Act.Framework.Opportunities;
using Act.Shared.Collections;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;

using TeldaFen;

namespace TeldaFen.Grid
{
    public class CustomEntityOpportunityFieldDescriptor : PropertyDescriptor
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
            get { return ("Opportunity"); }
        }

        public override Object GetValue(Object component)
        {
            OpportunityList opportunities = null;
            bool itIsOk = false;

            do
            {
                if (itIsOk) break;

                opportunities = ((CustomSubEntity)component).GetOpportunities(null);
                if (opportunities == null) break;

                if (opportunities.Count == 0) break;

                if (opportunities.Count == 1)
                {
                    return (opportunities[0].Name);
                }

                // When there are several opportunities only the first name shows, with "..."
                // appended; a null or empty list falls through to the empty string below.
                return (opportunities[0].Name + "...");

            } while (false);

            return ("");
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
            CustomSubEntity entity = (CustomSubEntity)component;

            // A value that is null or not an OpportunityList, such as text typed into the cell, is
            // ignored without error, so the string shown by GetValue cannot be written back.
            if (        (value != null)
                    &&  (typeof(OpportunityList).IsAssignableFrom(value.GetType())) )
            {
                entity.SetOpportunities((OpportunityList)value);
            }
        }

        public override bool ShouldSerializeValue(Object component)
        {
            return (false);
        }
    }
}
