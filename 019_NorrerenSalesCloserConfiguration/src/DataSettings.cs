using System;
using Norreren.SalesCloser.DomainModel;

namespace Norreren.SalesCloser.ConfigurationManager
{
	//an instance of DataSettings contains only the data settings for a profile
	public class DataSettings : IDisposable
	{
		private string m_databaseFileName = "";
		private string m_databaseSuppFilesPath = "";
		private SMProcess[] m_processList;
		private DateTime	m_dtLastTimeSaved;

		public DataSettings()
		{ }
		
		//just define the interface because we are not using unmanaged resources
		public void Dispose()
		{

			m_processList = null;

			GC.SuppressFinalize(this);
		}

		public string DatabaseFileName
		{
			get { return m_databaseFileName; }
			set { m_databaseFileName = value; }
		}

		public string DatabaseSuppFilesPath
		{
			get { return m_databaseSuppFilesPath; }
			set { m_databaseSuppFilesPath = value; }
		}

		public SMProcess[] ProcessList
		{
			get {
				// An empty array replaces null, so callers and the serializer always see an array.
				if (m_processList == null) m_processList = new SMProcess[0];
				return m_processList; 
			}
			set { m_processList = value; }
		}

		public DateTime LastTimeSaved
		{
			get { return m_dtLastTimeSaved; }
			set { m_dtLastTimeSaved = value; }
		}
	}
}
