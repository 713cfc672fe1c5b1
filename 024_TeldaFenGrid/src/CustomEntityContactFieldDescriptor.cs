/*
 * Adds a text column that lists the contacts linked to a CustomSubEntity, using each contact's
 * full name. GetValue works like the company column: it returns empty text for no contacts and a
 * bare name for one. For more, it joins up to 15 names and adds the CsvId_139 resource if there
 * are more. Unlike the company column, SetValue still accepts a ContactList when called directly,
 * even though IsReadOnly is true.
 */
#region Using Statements

using System;
using System.ComponentModel;
using System.Linq;
using Act.Framework;
using Act.Framework.Contacts;
using Act.Framework.ComponentModel.Core;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.UI;

#endregion

namespace TeldaFen.Grid
{
	#region CustomEntityContactFieldDescriptor

	/// <summary>
	/// Lists the contacts linked to a CustomSubEntity as one line of text. Like the company
	/// column, it reports read-only, so the grid does not take edits.
	/// </summary>
	public class CustomEntityContactFieldDescriptor : PropertyDescriptor
	{
		#region Constructor/Destructor

		public CustomEntityContactFieldDescriptor( String name, Attribute[] attributes ) : base( name, attributes )
		{
		}

		#endregion

		#region Overrides

		#region CanResetValue

		public override Boolean CanResetValue( Object component ) => false;

		#endregion

		#region ComponentType

		public override Type ComponentType => typeof( MutableEntity );

		#endregion

		#region DisplayName

		public override String DisplayName => Lcl.Resources.Csv( CsvId.CsvId_48 );

		#endregion

		#region GetValue

		public override Object GetValue( Object component )
		{
			// A non-CustomSubEntity component throws InvalidCastException here.
			ContactList entities = (ContactList)( (CustomSubEntity)component ).GetContacts( null );
			if ( entities == null || entities.Count <= 0 )
			{
				return "";
			}
			if ( entities.Count == 1 )
			{
				return entities[ 0 ].FullName;
			}
			string tempList = "";
			int rowsWithEntityList = 0;
			foreach ( Contact entity in entities )
			{
				// With 20 contacts, 15 names are joined, the 16th pass appends the CsvId_139 text,
				// and the 17th pass breaks.
				if ( rowsWithEntityList >= 15 )
				{
					if ( rowsWithEntityList != 15 )
					{
						break;
					}
					tempList = tempList + Lcl.Resources.Csv( CsvId.CsvId_139 );
				}
				else
				{
					tempList = tempList + entity.FullName + ", ";
				}
				rowsWithEntityList += 1;
			}
			// Removes the final two characters, so "Ann Lee, Bo Kim, " becomes "Ann Lee, Bo Kim".
			tempList = tempList.Substring( 0, tempList.Length - 2 );
			return tempList;
		}

		#endregion

		#region IsReadOnly

		public override Boolean IsReadOnly => true;

		#endregion

		#region PropertyType

		public override Type PropertyType => typeof( String );

		#endregion

		#region ResetValue

		public override void ResetValue( Object component )
		{
			// Do nothing
		}

		#endregion

		#region SetValue

		public override void SetValue( Object component, Object value )
		{
			CustomSubEntity selectedEntity = (CustomSubEntity)component;
			// Null, and any value that is not a ContactList or a subclass of it, are silently
			// ignored. The entity's contacts then stay as they were.
			if ( value != null )
			{
				if ( typeof( ContactList ).IsAssignableFrom( value.GetType() ) )
				{
					selectedEntity.SetContacts( (ContactList)value );
				}
			}
		}

		#endregion

		#region ShouldSerializeValue

		public override Boolean ShouldSerializeValue( Object component ) => false;

		#endregion

		#endregion
	}

	#endregion
}
