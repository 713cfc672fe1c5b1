/*
 * Step within a stage: a title, a description, a required flag, an order number, and arrays of
 * tips and assets that start as null. It reports itself as a Step node, with its title as the node
 * text.
 */
using System.Xml.Serialization;

namespace Norreren.SalesCloser.DomainModel
{
	public class SMStep : DomainObject
	{
		private string m_stepTitle = "";
		private string m_stepDescription = "";
		private bool m_isRequired = false;
		private int m_stepOrderNumber = 0;
		private SMTip[] m_stepTipList;
		private SMAsset[] m_stepAssetList;

		public SMStep()
		{
			m_stepAssetList = null;
			m_stepTipList = null;
		}

		public string StepTitle
		{
			get{ return m_stepTitle; }
			set{ m_stepTitle = value; }
		}

		public string StepDescription
		{
			get{ return m_stepDescription; }
			set{ m_stepDescription = value; }
		}

		public bool IsRequired
		{
			get{ return m_isRequired; }
			set{ m_isRequired = value; }
		}

		/// <summary>
		/// Position of the step; nothing here enforces uniqueness or a range.
		/// </summary>
		public int StepOrderNumber
		{
			get{ return m_stepOrderNumber; }
			set{ m_stepOrderNumber = value; }
		}

		public SMTip[] TipList
		{
			get{ return m_stepTipList; }
			set{ m_stepTipList = value; }
		}

		public SMAsset[] AssetList
		{
			get{ return m_stepAssetList; }
			set{ m_stepAssetList = value; }
		}
		/// <summary>
		/// When disposing, it drops its references to the tip and asset arrays without disposing
		/// their elements, then calls the parameterless Dispose.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				m_stepTipList =null;
				m_stepAssetList = null;
			}
			Dispose();
		}
		[XmlIgnore]
		public SMNodeType NodeType
		{
			get
			{
				return (SMNodeType.Step);
			}
		}
		[XmlIgnore]
		public string NodeText
		{
			get
			{
				return StepTitle;
			}
		}
	}
}
