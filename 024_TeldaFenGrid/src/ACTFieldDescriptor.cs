/*
 * Exposes a DBFieldDescriptor as a standard PropertyDescriptor so component-model consumers such
 * as a bound grid can use it. Every member passes straight through to the wrapped descriptor, so
 * its values, type and read-only state are reported unchanged.
 */
#region Using Statements

using System;
using System.ComponentModel;
using System.Data;
using System.Drawing.Design;
using Act.Framework;
using Act.Framework.ComponentModel;
using Act.Framework.ComponentModel.Core;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Shared.Collections;
using Act.UI;

#endregion

namespace TeldaFen.Grid
{
	#region ACTFieldDescriptor

	public class ACTFieldDescriptor : PropertyDescriptor
	{
		public DBFieldDescriptor FieldDescriptor { get; }

		/// <summary>
		/// The base gets the wrapped field's name and no attributes. A null argument throws when
		/// its Name is read, before anything is stored.
		/// </summary>
		public ACTFieldDescriptor( DBFieldDescriptor fieldDescriptor ) : base( fieldDescriptor.Name, null )
		{
			this.FieldDescriptor = fieldDescriptor;
		}

		#region Overrides

		public override String DisplayName => this.FieldDescriptor.DisplayName;

		public override Boolean CanResetValue( Object component ) => this.FieldDescriptor.CanResetValue( component );

		public override Type ComponentType => this.FieldDescriptor.ComponentType;

		public override Object GetValue( Object component ) => this.FieldDescriptor.GetValue( component );

		public override Boolean IsReadOnly => this.FieldDescriptor.IsReadOnly;

		public override Type PropertyType => this.FieldDescriptor.PropertyType;

		public override void ResetValue( Object component ) => this.FieldDescriptor.ResetValue( component );

		public override void SetValue( Object component, Object value ) => this.FieldDescriptor.SetValue( component, value );

		public override Boolean ShouldSerializeValue( Object component ) => this.FieldDescriptor.ShouldSerializeValue( component );

		/// <summary>
		/// Returns the wrapped display name, so lists and debug views show the field's label rather
		/// than the type name.
		/// </summary>
		public override String ToString() => this.DisplayName;

		#endregion
	}
	#endregion
}
