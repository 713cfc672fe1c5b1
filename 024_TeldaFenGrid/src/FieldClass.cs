using System;
using System.Collections;
using System.ComponentModel;
using System.Linq;
using System.Xml;
using System.Windows.Forms;

using KGI.Email;

using Act.Framework;
using Act.Framework.Activities;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.Groups;
using Act.Framework.CustomEntities;
using Act.Framework.Opportunities;
using Act.Framework.Entities;
using Act.Framework.MutableEntities;
using Act.Framework.PickLists;
using Act.Framework.ComponentModel;
using Act.Framework.Tasks;
using Act.Framework.Database;
using Act.UI;

using TeldaFen.Grid.Scripting;

using Log=KQC.Logging.Log;


namespace TeldaFen.Grid
{
	public partial class FieldClass : PropertyDescriptor
	{
		#region Override Methods

		#region New Members

		// This is the cache of looked up data keyed by the record id.
		private Hashtable m_CachedData = new Hashtable();

		// This is used to cache the data in teh m_CachedData member.
		// It will add a new object id when it is not found.  Once the list goes
		// past 1,000 entries it will drop 300 of the keys before adding.
		// This should only be used in the LookupRecord functions to cache a bunch
		// of data locally.

		private void SetCachedData(Guid key, object value)
		{
			ArrayList listOfKeys;
			int counter;

			// Eviction starts once the table holds more than 1,000 entries. At 1,001 entries, 300
			// keys are dropped, which leaves 701 before the add. It runs even when the key is
			// already present.
			if(m_CachedData.Count > 1000)
			{
				counter = 0;
				// Keys are copied out first because removing from a Hashtable while enumerating
				// its keys throws. Hashtable enumeration order is not insertion order, so the 300
				// dropped keys are arbitrary rather than the oldest.
				listOfKeys = new ArrayList();
				foreach(Guid scanKey in m_CachedData.Keys)
				{
					counter++;
					if(counter > 300)
						break;

					listOfKeys.Add(scanKey);
				}

				foreach(Guid removeKey in listOfKeys)
					m_CachedData.Remove(removeKey);
			}

			// An existing key keeps its first value here. Use UpdateCachedData to overwrite it.
			if(!m_CachedData.ContainsKey(key))
				m_CachedData.Add(key, value);
		}

		private object GetCachedData(Guid key)
		{
			if(m_CachedData.ContainsKey(key))
				return m_CachedData[key];
			else
				return "NotFound";
		}

		private void UpdateCachedData(Guid key, object value)
		{
			if(m_CachedData.ContainsKey(key))
				m_CachedData[key] = value;
			else
				m_CachedData.Add(key, value);
		}

		public void ClearCachedData()
		{
			m_CachedData.Clear();
		}
		#endregion

		#endregion

		#region Public Properties
		private Act.Framework.ActFramework ActFwk
		{
			get
			{
				// Entity is preferred. When it is null, CustomTable must be set, or this throws.
				if(Entity != null)
					return Entity.ATM.MetadataManager.ActFwk;
				else
					return CustomTable.ATM.MetadataManager.ActFwk;
			}
		}

		public virtual string ParentEntityName
		{
			get
			{
				// Retrieve the related entity
				if(FieldDescriptor.GetType() == typeof(RelatedEntityFieldDescriptor))
				{
					// When the child field is "Lookup", the parent table name is used instead of
					// the child field name.
					if(((RelatedEntityFieldDescriptor)FieldDescriptor).Relationship.ChildTableFieldName == "Lookup")
						return ((RelatedEntityFieldDescriptor)FieldDescriptor).Relationship.ParentTableName;

					return ((RelatedEntityFieldDescriptor)FieldDescriptor).Relationship.ChildTableFieldName;
				}
				else if(CustomTable != null)
					return CustomTable.DisplayName;
				else if(Entity != null)
					return Entity.DisplayName;

				return "";
			}
		}

		// This is the Entity object this field was gotten from.
		private ACTEntity m_Entity = null;
		/// <summary>
		/// Gets/sets the ACTEntity Document Field information.
		/// </summary>
		public ACTEntity Entity
		{
			get{return m_Entity;}
			set{m_Entity = value;}
		}

		private CustomTable m_CustomTable = null;
		public CustomTable CustomTable
		{
			get{return m_CustomTable;}
		}

		// This is the descriptor for this field when the entity is a Mutable Entity.
		private PropertyDescriptor m_FieldDescriptor = null;
		/// <summary>
		/// Gets/Sets the MutableEntity Field information.
		/// </summary>
		public PropertyDescriptor FieldDescriptor
		{
			get{return m_FieldDescriptor;}
			set
			{
				m_FieldDescriptor = value;

				// GetType() is the runtime type, so BaseType.BaseType reaches MemberDescriptor
				// only when this instance is exactly FieldClass. MemberDescriptor keeps its own
				// copies of the name and its hash, and these back its equality and hash code, so
				// they are rewritten to follow the new descriptor. value must not be null, because
				// value.Name is read.
				GetType().BaseType.BaseType.GetField("name", 
					System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, value.Name);
				GetType().BaseType.BaseType.GetField("displayName",
					System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, value.Name);
				GetType().BaseType.BaseType.GetField("nameHash",
					System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, value.Name.GetHashCode());
			}
		}

		private FieldDescriptor m_Field = null;
		/// <summary>
		/// Gets/Sets the MutableEntity Field information.
		/// </summary>
		public FieldDescriptor Field
		{
			get{return m_Field;}
			set
			{
				m_Field = value;

				// A null Field skips the rename, so the names set by the last non-null descriptor
				// stay in place.
				if(value != null)
				{
					GetType().BaseType.BaseType.GetField("name", 
						System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, value.Name);
					GetType().BaseType.BaseType.GetField("displayName",
						System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, value.Name);
					GetType().BaseType.BaseType.GetField("nameHash",
						System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase).SetValue(this, value.Name.GetHashCode());
				}
			}
		}

		// This is the script for this field.  We put it in the Field because this is a property grid 
		// and it has these columns called categories.  Appearently the property grid value boxes
		// do not work when you put objects into custom property grid categories as a property.
		private Scripting.Script m_Script = null;
		/// <summary>
		/// Gets/Sets the Script for this property.  This script will run when the field is updated at 
		/// any of the entering, entered, exiting and exited events.
		/// </summary>
		public TeldaFen.Grid.Scripting.Script Script
		{
			get{return m_Script;}
			set{m_Script = value;}
		}

		private object LookupRecord(object oValue)
		{
			MutableEntity oME;
			string strGUID;
			object oRecord, oDisplayValue;

			// With no display field, a set value shows as "[DisplayName]" and an empty one as "".
			// For example, DisplayName "Owner" gives "[Owner]".
			if(LookupTableDisplayField() == null)
			{
				if(Parser.GetString(FieldDescriptor.GetValue(oValue)) != null)
					return "[" + DisplayName + "]";

				return "";
			}

			// oValue must be a MutableEntity here, or the cast throws.
			oME = ((MutableEntity)oValue);
			strGUID = Parser.GetString(FieldDescriptor.GetValue(oME));

			// Return values differ by case: null when no id is stored, "" when the record is not
			// found, and the placeholder when the display value is blank.
			if(strGUID == null)
				return null;

			oRecord = get_LookupRecord(strGUID);
			if(oRecord == null)
				return "";

			oDisplayValue = LookupTableDisplayField().GetValue(oRecord);
			if(oDisplayValue == null || string.IsNullOrEmpty(oDisplayValue.ToString()))
				return "[" + DisplayName + "]";

			return oDisplayValue;
		}

		// This is the relationship that comes from the descriptor
		private Relationship relationship = null;
		public Relationship Relationship
		{
			get{return relationship;}
			set{relationship = value;}
		}
		// This is the name of the lookup table this field is from.
		public string LookupTableName
		{
			get
			{
				if(Relationship != null)
					return Relationship.ParentTableName;
				else
					return "";
			}
		}
		// This is the Alias that is generated for it.
		public string FieldAlias
		{
			get
			{
				CustomEntityFieldDescriptor myField;

				if(FieldDescriptor != null && Entity == null)
				{
					// if this is a custom table then handle it different
					if(IsCustomField)
						return FieldDescriptor.Name;

					// This cast chain expects an ACTFieldDescriptor wrapping a
					// CustomEntityFieldDescriptor. The alias is chosen in this order: the
					// descriptor alias, then Field.Alias, then the column name.
					myField = (CustomEntityFieldDescriptor)((ACTFieldDescriptor)FieldDescriptor).FieldDescriptor;

					if(!string.IsNullOrEmpty(myField.Alias))
						return myField.Alias;

					// make sure we perform a null check
					if((Field != null) && !string.IsNullOrEmpty(Field.Alias))
						return Field.Alias;

					return myField.ColumnName;
				}

				// the column name is what to use for the database fields
				if(FieldDescriptor != null && FieldDescriptor.GetType().IsSubclassOf(typeof(DBFieldDescriptor)))
					return ((DBFieldDescriptor)FieldDescriptor).ColumnName;

				return "";
			}
		}

		public bool IsRecordManagerField
		{
			get
			{
				// This is true only when no Field is set, the descriptor is exactly
				// ACTFieldDescriptor, and its column name is "QM_Violation_Code".
				if(Field == null && FieldDescriptor != null) 
				{
					if(FieldDescriptor.GetType() == typeof(ACTFieldDescriptor)) 
					{
						if(((ACTFieldDescriptor)FieldDescriptor).FieldDescriptor.ColumnName == "QM_Violation_Code") 
						{
							return true;
						}
					}
				}
				return false;
			}

		}
		// This tells weather this is a custom field or not.
		public bool IsCustomField
		{
			get
			{
				if(FieldDescriptor == null)
					return false;

				// IsAssignableFrom is called on the descriptor's type, so each check is true when
				// the runtime type is the named type or one of its base types. A subclass of these
				// types therefore counts as custom.
				if(FieldDescriptor.GetType().IsAssignableFrom(typeof(CustomEntityAccessorFieldDescriptor)) == true)
					return false;

				if(FieldDescriptor.GetType().IsAssignableFrom(typeof(CustomEntityFieldDescriptor)) == true)
					return false;

				return (!FieldDescriptor.GetType().IsAssignableFrom(typeof(ACTFieldDescriptor)));
			}
		}
		#endregion

		#region Get Data Methods

		public object GetLookupRecord(string strValue)
		{
			return get_LookupRecord(strValue);
		}
		
		public object get_LookupRecord(string strValue)
		{
			Guid								gID;
			ActivityList						oActivityList;
			OpportunityList						oOpportunityList;
			ContactList							oContactList;
			CompanyList							oCompanyList;
			GroupList							oGroupList;
			CustomEntityList<CustomSubEntity>	oCustomEntityList;
			CustomEntityDescriptor				oDescriptor;

			// Only the 36-character hyphenated form is accepted. A braced 38-character Guid is
			// rejected before parsing.
			if(strValue == null || strValue.Length != 36)
				return null;

			try
			{
				gID = new Guid(strValue);
			}
			catch(Exception)
			{
				// A malformed 36-character string makes the Guid constructor throw, and that case
				// is turned into null.
				return null;
			}

			// Activity is tested first and keys off the parent table name "ACT_Activity_". The
			// other branches compare the parent table name to a fixed word.
			if(IsActivityField)
			{
				oActivityList = (ActivityList)ActFwk.Activities.GetActivityInstancesByActivityId(new Guid[]{gID});
				if(oActivityList.Count > 0)
					return oActivityList[0];
				return null;
			}
			else if(get_IsFieldType("Opportunity"))
			{
				oOpportunityList = (OpportunityList)ActFwk.Opportunities.GetOpportunities(new Guid[]{gID}, null);
				if(oOpportunityList.Count > 0)
					return oOpportunityList[0];
				return null;
			}
			else if(get_IsFieldType("Contact"))
			{
				oContactList = ((ContactList)ActFwk.Contacts.GetContactsByID(null, new Guid[]{gID}));
				if(oContactList.Count > 0)
					return oContactList[0];
				return null;
			}
			else if(get_IsFieldType("Company"))
			{
				oCompanyList = (CompanyList)ActFwk.Companies.GetCompaniesByID(null, new Guid[]{gID});
				if(oCompanyList.Count > 0)
					return oCompanyList[0];
				return null;
			}
			else if(get_IsFieldType("Group"))
			{
				oGroupList = (GroupList)ActFwk.Groups.GetGroupsByID(null, new Guid[]{gID});
				if(oGroupList.Count > 0)
					return oGroupList[0];
				return null;
			}
			else if(get_IsFieldType("Lookup"))
			{
				return null;
			}
			else
			{
				ActFwk.CustomEntities.GetCustomEntities();

				// A custom sub-entity is matched when its DisplayName equals the relationship's
				// parent table name. If none matches, the manager is looked up by ParentTableName
				// itself, which needs Relationship to be non-null.
				oDescriptor = ActFwk.CustomEntities.GetCustomSubEntities().Where(IsMatchedRelationship).FirstOrDefault();
				if(oDescriptor != null)
				{
					oCustomEntityList = ((Act.Framework.CustomEntities.CustomEntityManager<CustomSubEntity>)ActFwk.CustomEntities.GetSubEntityManager<CustomSubEntity>(oDescriptor)).GetCustomEntitiesByID(null, new Guid[]{gID});
					if(oCustomEntityList.Count > 0)
						return oCustomEntityList[0];
					return null;
				}

				oCustomEntityList = ((Act.Framework.CustomEntities.CustomEntityManager<CustomSubEntity>)
					ActFwk.CustomEntities.GetSubEntityManager<CustomSubEntity>(Relationship.ParentTableName)).GetCustomEntitiesByID(null, new Guid[]{gID});
				if(oCustomEntityList.Count > 0)
					return oCustomEntityList[0];
				return null;
			}
		}

		public FieldClass LookupTableDisplayField()
		{
			if(Relationship != null)
				return Relationship.ParentTableDisplayField;
			else
				return null;
		}

		#endregion

		#region Field Data Type functions

		// This function gets the field name.
		public override string Name
		{
			get
			{
				if(FieldDescriptor != null)
					return FieldDescriptor.Name;
				else
					return "";
			}
		}

		// This function gets the field name.
		public override string DisplayName
		{
			get
			{
				if(FieldDescriptor != null)
					return FieldDescriptor.DisplayName;
				else
					return "";
			}
		}

		// This function gets the field name.
		public string FullDisplayName
		{
			get
			{
				// For example, a parent "Contact" and display name "Phone" give "Contact__Phone".
				return ParentEntityName + "__" + DisplayName;
			}
		}

		// This is the type of field this Field Descriptor is.  It has to be used to differentiate calculation vs. character
		public FieldDataTypes ACTFieldType
		{
			// Relationship-based checks come before the name-based flags, so a field with a
			// matching parent table wins over its descriptor name. Anything unmatched falls back
			// to Character.
			get
			{
				if(IsActivityField == true)
					return FieldDataTypes.Activity;
				else if(get_IsFieldType("Opportunity") == true)
					return FieldDataTypes.Opportunity;
				else if(get_IsFieldType("Contact") == true)
					return FieldDataTypes.Contact;
				else if(get_IsFieldType("Company") == true)
					return FieldDataTypes.Company;
				else if(get_IsFieldType("Group") == true)
					return FieldDataTypes.Group;
				else if(IsContactField == true)
					return FieldDataTypes.Contact;
				else if(IsCompanyField == true)
					return FieldDataTypes.Company;
				else if(IsGroupField == true)
					return FieldDataTypes.Group;
				else if(IsOpportunityField == true)
					return FieldDataTypes.Opportunity;
				else if(IsLookupField == true)
					return FieldDataTypes.Lookup;
				else
				{
					if(FieldDescriptor != null)
					{
						if(!IsCustomField && FieldDescriptor.GetType().IsAssignableFrom(typeof(ACTFieldDescriptor)))
							return (FieldDataTypes)((ACTFieldDescriptor)FieldDescriptor).FieldDescriptor.ACTFieldType;

						if(FieldDescriptor.GetType().IsSubclassOf(typeof(DBFieldDescriptor)))
							return (FieldDataTypes)((DBFieldDescriptor)FieldDescriptor).ACTFieldType;
					}
				}

				return FieldDataTypes.Character;
			}
		}

		// This is the type of field this Field Descriptor is.  It has to be used to differentiate calculation vs. character
		public bool IsMemoField
		{
			get
			{
				if(FieldDescriptor != null && ACTFieldType == FieldDataTypes.Memo)
					return true;
				else
					return false;
			}
		}

		// This is the type of field this Field Descriptor is.  It has to be used to differentiate calculation vs. character
		public bool IsBooleanField
		{
			get
			{
				if(FieldDescriptor != null && ACTFieldType == FieldDataTypes.Boolean)
					return true;
				else
					return false;
			}
		}
		#endregion

		#region Field property flags

		// This is the flag that will tell us if this is a Contact table field
		public bool IsContactField
		{
			get
			{
				if(FieldDescriptor != null && FieldDescriptor.Name == "ACT_Contact_")
					return true;
				else
					return false;
			}
		}

		// This is the flag that will tell us if this is a Company table field
		public bool IsCompanyField
		{
			get
			{
				if(FieldDescriptor != null && FieldDescriptor.Name == "ACT_Company_")
					return true;
				else
					return false;
			}
		}

		// This is the flag that will tell us if this is a Group table field
		public bool IsGroupField
		{
			get
			{
				if(FieldDescriptor != null && FieldDescriptor.Name == "ACT_Group_")
					return true;
				else
					return false;
			}
		}

		// This is the flag that will tell us if this is an Opportunity table field
		public bool IsOpportunityField
		{
			get
			{
				if(FieldDescriptor != null && FieldDescriptor.Name == "ACT_Opportunity_")
					return true;
				else
					return false;
			}
		}

		// This is the flag that will tell us if this is an Activity table field
		public bool IsActivityField
		{
			get
			{
				if(relationship != null && ((string)relationship.ParentTableName) == "ACT_Activity_")
					return true;
				else
					return false;
			}
		}
		#endregion

		#region Special Flags

		// This tells us if this field is a Related Entity accessor
		public bool IsRelatedEntityField
		{
			get
			{
				if(FieldDescriptor != null && FieldDescriptor.GetType() == typeof(RelatedEntityFieldDescriptor))
					return true;
				return false;
			}
		}

		// This tells us if this property is an Id type
		public bool IsIdField
		{
			get
			{
				if(FieldDescriptor != null && FieldDescriptor.GetType() == typeof(IDFieldDescriptor))
					return true;

				return false;
			}
		}

		#endregion

		#region Misc Functions
		public bool GetIsFieldType(string strFieldType)
		{
			return get_IsFieldType(strFieldType);
		}
		
		// This function will look for the name being sent in to tell if this field is a 
		// particular type of field.
		public bool get_IsFieldType(string strFieldType)
		{
			if(relationship != null)
			{
				// A null parent table name is compared as "". For example, a relationship with a
				// null ParentTableName matches an argument of null or "".
				if(((string)relationship.ParentTableName ?? "") == (strFieldType == null ? "" : strFieldType))
					return true;
			}

			return false;
		}

		// This function will get the Dropdown Attribute set for the field if not it is 
		// null
		public PickListAttribute DropdownAttribute
		{
			get
			{
				PickListAttribute oAttribute;

				if(Field != null)
				{
					try
					{
						// A missing attribute or one of another type makes this throw, and that
						// failure is reported as null.
						oAttribute = (PickListAttribute)Field.Attributes[FieldProperty.PickList];
					}
					catch
					{
						oAttribute = null;
					}
				}
				else
					return null;

				return oAttribute;
			}
		}

		public bool HasDropdown
		{
			get
			{
				if(DropdownAttribute != null && DropdownAttribute.IsBound == true)
					return true;

				return false;
			}
		}

		public bool AllowBlank
		{
			get
			{
				if(Field != null)
					return Field.AllowEmpty;
				else
					return false;
			}
		}

		public bool IsTracked
		{
			get
			{
				if(Field != null)
					return Field.IsTracked;  
				else
					return false;
			}
		}

		// Gets or sets the maximum length the field type is allowed to be.
		public int MaxLength
		{
			get
			{
				StringSizeAttribute length = null;
				if(FieldDescriptor != null && FieldDescriptor.GetType().IsAssignableFrom(typeof(ACTFieldDescriptor)))
					length = (StringSizeAttribute)((ACTFieldDescriptor)FieldDescriptor).FieldDescriptor.Attributes[typeof(StringSizeAttribute)];
				else if(FieldDescriptor != null)
					length = (StringSizeAttribute)FieldDescriptor.Attributes[typeof(StringSizeAttribute)];

				// 0 means no StringSizeAttribute was found, not a zero-length limit.
				return length != null ? length.Size : 0;
			}
			set
			{
				Field.Attributes[FieldProperty.Size] = new LengthAttribute(value);
			}
		}
		#endregion

		#region Custom Methods
		// This method will make a field editable with a dropdown
		public void SetDropdown(string strDropdownItems, bool AllowBlank, bool LimitToList, bool MultiSelect, bool TypeAhead, bool ShowDescription)
		{
			// Entity must be set, and its metadata manager must be a MetaDataManager. Otherwise
			// the `as` cast gives null and the next line throws.
			MetaDataManager wocMgr = Entity.ATM.MetadataManager as MetaDataManager;
			wocMgr.CTM.AssignPicklist(Field, strDropdownItems, AllowBlank, LimitToList, MultiSelect, TypeAhead, ShowDescription);
		}

		// This method will set the default value of the field
		public void SetDefaultValue(string strDefaultValue, bool SetNull)
		{
			MetaDataManager wocMgr = Entity.ATM.MetadataManager as MetaDataManager;
			wocMgr.CTM.SetDefaultValue(Field, strDefaultValue, SetNull);
		}
		#endregion

		#region Serialization Functions

		internal void Serialize(XmlWriter objWriter)
		{
			// Related-entity and ID fields write nothing at all, not even an empty Field element.
			if(IsRelatedEntityField)
				return;
			else if(FieldDescriptor.GetType() == typeof(IDFieldDescriptor))
				return;

			objWriter.WriteStartElement("Field");

			// Exceptions are logged, and the closing element is still written so the XML stays
			// balanced. Attributes written before the failure remain in the output.
			try
			{
				if(CustomTable != null)
					objWriter.WriteAttributeString("Table", CustomTable.Name);
				else
					objWriter.WriteAttributeString("Table", ((DBFieldDescriptor)FieldDescriptor).TableName);

				objWriter.WriteAttributeString("Alias", FieldAlias);
				
				objWriter.WriteAttributeString("Index", FieldAlias);
				objWriter.WriteAttributeString("DisplayName", FieldDescriptor.DisplayName);

				objWriter.WriteAttributeString("Name", FieldDescriptor.Name);

				if(Field != null)
				{
					objWriter.WriteAttributeString("IsCustom", ((bool)Field.IsCustom).ToString());
					objWriter.WriteAttributeString("AllowBlank", ((bool)Field.AllowEmpty).ToString());
				}
				else 
				{
					// These are fields coming out of an sql stored proc that are not actually in 
					// the database so we have to treat them different.
					if(FieldDescriptor.Name.Contains("_CFC_") == true)
					{
						objWriter.WriteAttributeString("IsCustom", true.ToString());
					}
					else
					{
						objWriter.WriteAttributeString("IsCustom", false.ToString());
					}
				}


				// The enum is saved as its integer, so renumbering FieldDataTypes changes what
				// saved files mean.
				objWriter.WriteAttributeString("DataType", ((int)ACTFieldType).ToString());

				objWriter.WriteAttributeString("MaxLength", MaxLength.ToString());
				objWriter.WriteAttributeString("DefaultValue", DefaultValue);
				objWriter.WriteAttributeString("IsTracked", IsTracked.ToString());

				objWriter.WriteAttributeString("PrecisionLeft", PrecisionLeft.ToString());
				objWriter.WriteAttributeString("PrecisionRight", PrecisionRight.ToString());

				if(DropdownAttribute != null && DropdownAttribute.IsBound == true)
				{
					PickList pl = ActFwk.PickLists.GetPickList(((PickListAttribute)DropdownAttribute).PickListID);
					// Dropdown attributes are written only when the bound picklist is found.
					if (pl != null)
					{
						objWriter.WriteAttributeString("HasDropdown", true.ToString());
						objWriter.WriteAttributeString("DropdownItems", ((PickList)pl).Name);
						objWriter.WriteAttributeString("LimitToList", ((PickListAttribute)DropdownAttribute).IsLimitToList.ToString());
						objWriter.WriteAttributeString("IsMultiSelect", ((PickListAttribute)DropdownAttribute).IsMultiSelect.ToString());
						objWriter.WriteAttributeString("IsTypeAhead", ((PickListAttribute)DropdownAttribute).IsTypeAhead.ToString());
						objWriter.WriteAttributeString("ShowDescription", ((PickListAttribute)DropdownAttribute).ShowDescription.ToString());

						objWriter.WriteStartElement("DropdownValues");
						foreach (PickListItem oValue in pl.Items)
						{
							objWriter.WriteStartElement("Value");
							objWriter.WriteAttributeString("Alias", Parser.GetString(oValue.Value));
							objWriter.WriteAttributeString("Description", oValue.Description);
							objWriter.WriteEndElement();	// Value
						}
						objWriter.WriteEndElement();	// DropdownValues
					}
				}

				if(Script != null)
					Script.Serialize(objWriter);
			}
			catch(Exception ex)
			{
				Log.WriteToLog("Error.FieldClass.Serialize: ", ex, Log.DiagnosticLevel.ErrorLog);
			}

			objWriter.WriteEndElement();	// Field
		}
		
		internal void Deserialize(XmlReader objReader)
		{
			string							strValue;
			TeldaFen.Grid.Scripting.Script	oScript;

			
			// The reader must sit on the Field start element. An empty element returns without
			// advancing.
			if(objReader.LocalName != "Field")
				return;
			else if(objReader.IsEmptyElement)
				return;

			do
			{
				objReader.Read();

				if(objReader.NodeType == XmlNodeType.Element)
				{
					strValue = objReader.LocalName;
					if(strValue == null)
						strValue = "";

					// Scripts are loaded only when Entity is set. Otherwise they are read past and
					// dropped.
					if(strValue == "Script" && Entity != null)
					{
						oScript = new Script((MetaDataManager)Entity.ATM.MetadataManager);
						oScript.Deserialize(objReader);
						// The script is linked to this field after its own Deserialize, so that
						// call does not see the link.
						oScript.Field = this;
						((MetaDataManager)Entity.ATM.MetadataManager).ScriptManager.AddScript(oScript);
					}
				}
			}
			while(objReader.NodeType != XmlNodeType.EndElement || objReader.LocalName != "Field");
		}
		#endregion

		#region Printing Methods
		public override string ToString()
		{
			if(FieldDescriptor != null)
				return FieldDescriptor.DisplayName;
			else
				return base.ToString();
		}
		#endregion

		#region Property Descriptor Overrides
		public override bool CanResetValue(object component)
		{
			return false;
		}

		public override Type ComponentType
		{ 
			get{ return typeof(MutableEntity);} 
		}

		public override bool IsReadOnly
		{
			get
			{
				// FieldDescriptor takes precedence. Field is consulted only when no descriptor is
				// set.
				if(FieldDescriptor != null)
					return FieldDescriptor.IsReadOnly;
				else
					return Field != null && Field.IsReadOnly;
			}
		}
		
		public override Type PropertyType
		{
			get
			{
				if(FieldDescriptor != null)
					return FieldDescriptor.PropertyType;
				return typeof(string);
			}
		}
		
		public override void ResetValue(object component)
		{
			FieldDescriptor.ResetValue(component);
		}

		/// <summary>
		/// Returns the value of the field based on the component.
		/// </summary>
		/// <param name="component">MutableEntity that represents this field.</param>
		/// <returns>value of the field</returns>
		public override object GetValue(object component)
		{
			object		oLookupValue, oValue;

			// A null component reads as an empty string, not null.
			if(component == null)
				return "";

			if(IsLookupField == true)
			{
				// The cache write below never changes the returned value. Components that are not
				// CustomSubEntity fail the cast, and that failure is only logged.
				oLookupValue = LookupRecord(component);
				try
				{
					SetCachedData(((CustomSubEntity)component).ID, oLookupValue);
				}
				catch(Exception ex)
				{
					Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog, false);
				}
				return oLookupValue;
			}

			if(IsRelatedEntityField == true || IsContactField == true || IsCompanyField == true || IsGroupField == true || IsOpportunityField == true)
			{
				oValue = FieldDescriptor.GetValue(component);
				try
				{
					SetCachedData(((CustomSubEntity)component).ID, oValue);
				}
				catch(Exception ex)
				{
					Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog, false);
				}
				return oValue;
			}

			return FieldDescriptor.GetValue(component);
		}

		/// <summary>
		/// Sets the value of the field associated with the component.
		/// </summary>
		/// <param name="component">MutableEntity that represents this field.</param>
		/// <param name="value">value to be set</param>
		public override void SetValue(object component, object value)
		{
			DateTime	dt;

			// Null is passed straight to the descriptor so the field can be cleared without type
			// conversion.
			if(value == null)
			{
				FieldDescriptor.SetValue(component, value);
				return;
			}

			switch(ACTFieldType)
			{
				case FieldDataTypes.Boolean:
					FieldDescriptor.SetValue(component, Parser.GetBoolValue(value));
					break;
				// Number fields take an integer, while Currency and Numeric fields take a decimal.
				case FieldDataTypes.Number:
					FieldDescriptor.SetValue(component, Parser.GetIntValue(value));
					break;
				case FieldDataTypes.Currency:
				case FieldDataTypes.Numeric:
					FieldDescriptor.SetValue(component, Parser.GetDecimal(value));
					break;
				case FieldDataTypes.Date:
				case FieldDataTypes.DateTime:
				case FieldDataTypes.Time:
				case FieldDataTypes.TimeSpan:
					// Text that does not parse as a date under the current culture is ignored, and
					// the stored value stays as it was.
					if(DateTime.TryParse(Parser.GetString(value), out dt) == true)
						FieldDescriptor.SetValue(component, dt);
					break;
				default:
					FieldDescriptor.SetValue(component, Parser.GetString(value));
					break;
			}

		}

		/// <summary>
		/// Returns wheter the value of the component has changed from the default.
		/// </summary>
		/// <param name="component">MutableEntity that represents this field.</param>
		/// <returns>TRUE if value is has been changed</returns>
		public override bool ShouldSerializeValue(object component)
		{
			return FieldDescriptor.ShouldSerializeValue(component);
		}
		#endregion

		private bool IsMatchedRelationship(CustomEntityDescriptor x)
		{
			// The custom entity's display name is compared with the parent table name, not with
			// its own table name.
			return x.DisplayName == relationship.ParentTableName; ;
		}
	}
}
