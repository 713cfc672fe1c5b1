/*
 * Extends the Act picklist control so it can be bound to a custom sub-entity list and a general
 * property descriptor, and puts TLPickListEditor in place for Boolean and Enum fields. The
 * currency manager comes from the control's BindingContext for the assigned list, so
 * CustomEntityList must be set before binding needs it. FieldDescriptor keeps any descriptor
 * locally but passes only mutable-entity descriptors to the base control.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Act.Shared;
using Act.Shared.Windows.Forms;
using Act.Framework;
using Act.Framework.CoreEntities;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.UI.PickList;
using Act.Framework.Database;
using System.Windows.Forms;
using System.ComponentModel;

namespace TeldaFen.Grid
{
    public class NuPicklistControl : Act.UI.PickList.NuPicklistControl
    {
        private Act.Framework.CustomEntities.CustomEntityList<Act.Framework.CustomEntities.CustomSubEntity> _customEntityList;
        private System.ComponentModel.PropertyDescriptor _fieldDescriptor;

        public Act.Framework.CustomEntities.CustomEntityList<Act.Framework.CustomEntities.CustomSubEntity> CustomEntityList
        {
            get
            {
                return this._customEntityList;
            }

            set
            {
                this._customEntityList = value;
            }
        }

        /// <summary>
        /// Disposes the text box and editor whatever the disposing flag, swallowing any exception
        /// so base disposal still runs.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            try
            {
                this.TextBox.Dispose();
                this.Editor.Dispose();
            }
            catch (Exception)
            { }
            base.Dispose(disposing);
        }

        public System.ComponentModel.PropertyDescriptor FieldDescriptor
        {
            get
            {
                return this._fieldDescriptor;                
            }

            set
            {
                this._fieldDescriptor = value;
                if (value != null)
                {
                    // IsSubclassOf is true only for derived types, so a descriptor whose exact
                    // type is MutableEntityFieldDescriptor, or any unrelated type, leaves the base
                    // descriptor unchanged.
                    if (value.GetType().IsSubclassOf(typeof(Act.Framework.MutableEntities.MutableEntityFieldDescriptor)))
                    {
                        base.FieldDescriptor = (Act.Framework.MutableEntities.MutableEntityFieldDescriptor)value;
                    }
                }
                else
                    base.FieldDescriptor = null;
            }
        }

        protected override System.Windows.Forms.CurrencyManager CurrencyManager
        {
            get
            {
                // With no list assigned there is nothing to track a position in, so null is
                // returned.
                if (this.CustomEntityList != null)
                {
                    return (System.Windows.Forms.CurrencyManager)this.BindingContext[this.CustomEntityList];
                }
                else
                    return null;
            }
        }

        public override Act.Shared.Windows.Forms.IPropertyEditorBinder GetBinder(string field)
        {
            Act.Shared.Windows.Forms.IPropertyEditorBinder binder = default;
            // On the first Enum request with no binder registered, a Boolean TLPickListEditor is
            // added and the base is asked again, so the result is whatever the base resolves after
            // that addition.
            if (field == FieldDataType.Enum.ToString() && !this.binders.ContainsKey(field))
            {
                this.AddBinder(new TLPickListEditor(FieldDataType.Boolean));
                return (Act.Shared.Windows.Forms.IPropertyEditorBinder)base.GetBinder(field);
            }
            binder = (Act.Shared.Windows.Forms.IPropertyEditorBinder)base.GetBinder(field);
            // Any binder other than exactly PickListEditor, subclasses included, is returned as
            // is.
            if (binder != null && binder.GetType() != typeof(PickListEditor))
                return binder;
            string name = field;
            // A null field becomes empty so the Equals call below cannot throw.
            if (name == null)
                name = "";
            if (!name.Equals(FieldDataType.Boolean.ToString()))
            {
                base.GetBinder(field);
                return (Act.Shared.Windows.Forms.IPropertyEditorBinder)base.GetBinder(field);
            }
            binder = new TLPickListEditor(FieldDataType.Boolean);
            // A plain PickListEditor under the Enum key is removed so the new editor can be added;
            // any other Enum entry is kept, and the new editor is then returned without being
            // registered.
            if (this.binders.Contains(FieldDataType.Enum.ToString()))
            {
                if (this.binders[FieldDataType.Enum.ToString()].GetType() == typeof(PickListEditor))
                    this.binders.Remove(FieldDataType.Enum.ToString());
            }
            if (!this.binders.Contains(FieldDataType.Enum.ToString()))
                this.AddBinder(binder);
            return binder;
        }
    }
}
