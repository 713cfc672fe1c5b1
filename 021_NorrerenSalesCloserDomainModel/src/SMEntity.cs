/*
 * Entity base that keeps every value as a string in one Hashtable. The put overloads convert
 * values with ToString, and the typed getters parse them back, returning a placeholder when a key
 * is absent. ID, CTime and ETime are views over that same table under the keys ID, CTime and
 * ETime.
 */
using System;
using System.Collections;


namespace Norreren.SalesCloser.DomainModel
{
	/// <summary>
	/// Base class for domain entities that keep their values in a property table
	/// </summary>
	public abstract class SMEntity : DomainObject
	{
		/// <summary>
		/// Each put overload stores a string, and getString's cast relies on that.
		/// </summary>
		private Hashtable m_htProperties;
		private string m_updateType = "";
		/// <summary>
		/// Constructor
		/// </summary>
		protected SMEntity ()
		{
			this.m_htProperties = new Hashtable ();
		}
		/// <summary>
		/// Uses the given table itself, not a copy, so it must not be null: every accessor calls
		/// ContainsKey on it.
		/// </summary>
		protected SMEntity (System.Collections.Hashtable ht)
		{
			this.m_htProperties = ht;
		}
		public Hashtable Properties {get{return m_htProperties;}}
		public override string ID
		{
			get
			{
				if( getString (DBConstants.AFN_ID) == null) return "";
					return getString(DBConstants.AFN_ID);
			}
			set{put(DBConstants.AFN_ID, value);}
		}
		public System.DateTime CTime
		{
			get
			{
				// A missing time reads as DateTime.MinValue. The stored string is parsed back with
				// Convert.ToDateTime, so writing and reading should happen under the same culture.
				if(getValue("CTime") == null)
					return DBConstants.PLACEHOLDER_DATETIME;
					return Convert.ToDateTime(getValue("CTime"));
			}
			set{put("CTime",value);}
		}
		public System.DateTime ETime
		{
			get
			{
				if(getValue("ETime") == null)
					return DBConstants.PLACEHOLDER_DATETIME;
					return Convert.ToDateTime(getValue("ETime"));
			}
			set{put("ETime",value);}
		}

		protected object getValue (string key)
		{
			if (m_htProperties.ContainsKey(key)) return m_htProperties[key];
			else return null;
		}

		public void put (string key, object oValue)
		{
			// A null key or a null value leaves the table unchanged; it does not remove the
			// existing entry.
			if (key != null && oValue != null)
			{
				//replace the value if the key already exists
				if(m_htProperties.ContainsKey(key))
					m_htProperties.Remove(key);
				m_htProperties.Add(key, oValue.ToString());
			}
		}

		public void put (string key, DateTime date)
		{
			if (key !=null)
			{
				if(m_htProperties.ContainsKey(key))
					m_htProperties.Remove(key);
				m_htProperties.Add(key, date.ToString());
			}
		}
		
		public void put (string key, int iValue)
		{
			if (key != null)
			{
				if(m_htProperties.ContainsKey(key))
					m_htProperties.Remove(key);
				m_htProperties.Add(key, Convert.ToString(iValue));
			}
		}
		public string getString (string key)
		{
			if (m_htProperties.ContainsKey(key))
			{
				return (string)m_htProperties[key];
			}
			else return null;
		}
		public int getInt(string key)
		{
			if(m_htProperties.ContainsKey(key))
			{
				// An absent key gives -1, and a present value must parse as an int; for example,
				// "42" gives 42.
				return Convert.ToInt32(m_htProperties[key]);
			}
			else return DBConstants.PLACEHOLDER_ID;
		}
		public bool getBool (string key)
		{
			if(m_htProperties.ContainsKey(key))
			{
				return Convert.ToBoolean(m_htProperties[key]);
			}
			else return false;
			
		}
		/// <summary>
		/// This method calculates the total length of the property values
		/// </summary>
		/// <returns></returns>
		public virtual int getSize()
		{
			// Adds up the string lengths of the values only, not the keys; ID "42" and a name
			// "abc" give 5.
			int size = 0;
			System.Collections.IDictionaryEnumerator myEnumerator = this.Properties.GetEnumerator();
			while(myEnumerator.MoveNext())
			{
				size += myEnumerator.Value.ToString().Length;
			}
			return size;
		}
	}
}
