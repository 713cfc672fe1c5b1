/*
 * Adds a read-only text column that lists the companies linked to a CustomSubEntity as one line.
 * GetValue builds that text from the entity's company list. Reset and set do nothing, and
 * serialization is always declined.
 */
#region Using Statements

using System;
using System.ComponentModel;
using System.Linq;
using Act.Framework;
using Act.Framework.Companies;
using Act.Framework.ComponentModel.Core;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.UI;

#endregion

namespace TeldaFen.Grid
{
	#region CustomEntityCompanyFieldDescriptor

	public class CustomEntityCompanyFieldDescriptor : PropertyDescriptor
	{
		#region Constructor/Destructor

		public CustomEntityCompanyFieldDescriptor( String name, Attribute[] attributes ) : base( name, attributes )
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

		/// <summary>
		/// The header text comes from a localized resource rather than from the descriptor's name.
		/// </summary>
		public override String DisplayName => Lcl.Resources.Csv( CsvId.CsvId_58 );

		#endregion

		#region GetValue

		public override Object GetValue( Object component )
		{
			// Any component that is not a CustomSubEntity fails this cast with an
			// InvalidCastException.
			CompanyList entities = (CompanyList)( (CustomSubEntity)component ).GetCompanies( null );
			if ( entities == null || entities.Count <= 0 )
			{
				return "";
			}
			// A single company is returned bare, so it needs no separator trimming.
			if ( entities.Count == 1 )
			{
				return entities[ 0 ].Name;
			}
			string tempList = "";
			int rowsWithEntityList = 0;
			foreach ( Company entity in entities )
			{
				// The first 15 companies add "Name, ". The 16th adds the CsvId_139 resource once
				// instead of its name, and the 17th stops the loop, so at most 16 items are read.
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
					tempList = tempList + entity.Name + ", ";
				}
				rowsWithEntityList += 1;
			}
			// Drops the last two characters, for example "A, B, C, " becomes "A, B, C" for three
			// companies.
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
			// Do nothing
		}

		#endregion

		#region ShouldSerializeValue

		public override Boolean ShouldSerializeValue( Object component ) => false;

		#endregion
		#endregion
	}

	#endregion
}
