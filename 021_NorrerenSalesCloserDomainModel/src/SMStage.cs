/*
 * Stage node inside a process, carrying a name, a number, the owning process ID, a probability, an
 * array of steps and a free Tag object. Of its own properties, XmlSerializer writes only the name,
 * number and steps; the others are marked XmlIgnore. Equality is decided by ID.
 */
using System;
using System.Xml.Serialization;
 

namespace Norreren.SalesCloser.DomainModel
{
	public class SMStage : DomainObject , ISMNode
	{
		private string m_name = "";
		private string m_description = "";
		private int m_probability = 0;
		private int m_number = 0;
		private string m_processID = "";
		private SMStep[] m_stepList;
		/// <summary>
		/// Caller-defined data that has no meaning inside this class; it is excluded from XML.
		/// </summary>
		private object m_tag = null;

		public SMStage(){}

		public string StageName
		{
			get{ return m_name; }
			set{ m_name = value; }
		}

		[XmlIgnore]
		public string StageDescription
		{
			get{ return m_description; }
			set{ m_description = value; }
		}

		[XmlIgnore]
		public string StageProcessID
		{
			get{ return m_processID; }
			set{ m_processID = value; }
		}

		public int StageNumber
		{
			get{ return m_number; }
			set{ m_number = value; }
		}
		[XmlIgnore]
		public int StageProbability
		{
			get{ return m_probability; }
			set{ m_probability = value; }
		}
		public SMStep[] StageStepsList
		{
			get{ return m_stepList; }
			set{ m_stepList = value; }
		}

		[XmlIgnore]
		public object Tag
		{
			get{return m_tag;}
			set{m_tag = value;}
		}
		/// <summary>
		/// Compares stages by ID
		/// </summary>
		/// <param name="stage"></param>
		/// <returns></returns>
		public override bool Equals(object stage)
		{
		 // A null or non-SMStage argument is unequal; matching string IDs mean the stages are
		 // equal.
		 if (stage == null) return false;
		 
		 else if(stage is SMStage && ((SMStage)stage).ID == this.ID)
		  return true;
		 else return false;
		}

		[XmlIgnore]
		public SMNodeType NodeType
		{
			get
			{
				return (SMNodeType.Stage);
			}
		}

		[XmlIgnore]
		public string NodeText
		{
			get
			{
				return StageName;
			}
		}

		/// <summary>
		/// Copies the name, description, ID and process ID, each of which must be non-null, plus a
		/// new step array whose SMStep elements are shared with the original. In the clone, number,
		/// probability and Tag keep their default values.
		/// </summary>
		public object Clone()
		{
			SMStage clone = new SMStage();
			clone.StageName = new String(this.StageName.ToCharArray());
			clone.StageDescription = new String(this.StageDescription.ToCharArray());
			clone.ID = new String(this.ID.ToCharArray());
			clone.StageProcessID = new String(this.StageProcessID.ToCharArray());
			
			if(this.StageStepsList != null)
			{
				clone.StageStepsList = new SMStep[this.StageStepsList.Length];
				Array.Copy(this.StageStepsList,clone.StageStepsList,this.StageStepsList.Length);
               
			}
			

			return clone;
		}

	}
}
