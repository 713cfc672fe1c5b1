/*
 * Process node holding a name and an array of stages; XmlSerializer skips the description and
 * status. Equality is decided by ID, and Clone copies the name, description, ID and stage array
 * into a new instance.
 */
using System;
using System.Xml.Serialization;

namespace Norreren.SalesCloser.DomainModel
{
	public class SMProcess : DomainObject, ISMNode
	{
		private string m_name = "";
		private string m_description = ""; 
		private string m_status;
		private SMStage[] m_stages;

		public SMProcess(){}

		public string ProcessName
		{
			get{ return m_name; }
			set{ m_name = value; }
		}

		[XmlIgnore]
		public String ProcessDescription
		{
			get{ return m_description; }
			set{ m_description = value; }
		}

		[XmlIgnore]
		public String ProcessStatus
		{
			get{ return m_status; }
			set{ m_status = value; }
		}

		public SMStage[] ProcessStages
		{
			get{ return m_stages; }
			set{ m_stages = value; }
		}
		/// <summary>
		/// Compares processes by ID
		/// </summary>
		/// <param name="process"></param>
		/// <returns></returns>
		public override bool Equals(object process)
		{
		 // A null or non-SMProcess argument is unequal; otherwise the two IDs are compared as
		 // strings.
		 if (!(process is SMProcess)) return false;
		 
		 else if(((SMProcess)process).ID == this.ID)
		  return true;
		 else return false;
		}

		[XmlIgnore]
		public SMNodeType NodeType
		{
			get
			{
				return (SMNodeType.Process);
			}
		}

		[XmlIgnore]
		public string NodeText
		{
			get
			{
				return ProcessName;
			}
		}
		/// <summary>
		/// The stage array is copied into a new array, but the SMStage objects in it are shared
		/// with the original. ProcessName, ProcessDescription and ID must be non-null, because
		/// ToCharArray is called on each.
		/// </summary>
		public object Clone()
		{
			SMProcess clone = new SMProcess();
			if(this.ProcessStages != null)
			{
				clone.ProcessStages = new SMStage[this.ProcessStages.Length];
				Array.Copy(this.ProcessStages,clone.ProcessStages,this.ProcessStages.Length);       
			}
			clone.ProcessName = new String(this.ProcessName.ToCharArray());
			clone.ProcessDescription = new String(this.ProcessDescription.ToCharArray());
			clone.ID = new String(this.ID.ToCharArray());
			return clone;
		}
	}
}
