/*
 * Holds a tip's text, empty by default; disposing releases nothing of its own before calling the
 * parameterless Dispose.
 */
using System.Xml.Serialization;

namespace Norreren.SalesCloser.DomainModel
{
	public class SMTip : DomainObject
	{
		private string m_tipDetails = "";
		
		public SMTip(){}

		public string TipDetails
		{
			get{ return m_tipDetails; }
			set{ m_tipDetails = value; }
		}
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
			}
			Dispose();
		}
	}
}
