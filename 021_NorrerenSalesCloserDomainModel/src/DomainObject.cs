/*
 * Abstract base for domain objects that carries a settable, overridable string ID and a disposal
 * hook with a finalizer.
 */
namespace Norreren.SalesCloser.DomainModel
{
	public abstract class DomainObject : System.IDisposable
	{
		#region Instance Variable Declarations
		/// <summary>
		/// Starts as an empty string rather than null, so an unassigned ID reads as empty.
		/// </summary>
		private string m_ID = "";
		#endregion

		#region Constructors
		protected DomainObject()
		{
		}
		#endregion

		#region Properties
		public virtual string ID
		{
			get
			{
				return m_ID;
			}
			set
			{
				m_ID = value;
			}
		}
		#endregion

		#region IDisposable Members
		public void Dispose()
		{
			System.GC.SuppressFinalize(this);
		}
		#endregion

		protected virtual void Dispose(bool disposing)
		{
			if(disposing)
			{
			}

		}

		~DomainObject()
		{
			Dispose();
		}
	}
}
