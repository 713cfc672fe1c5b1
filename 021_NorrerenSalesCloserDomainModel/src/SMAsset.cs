/*
 * Holds an asset's location and file name, both starting as empty strings, on top of DomainObject.
 */
using System;

namespace Norreren.SalesCloser.DomainModel
{
	public class SMAsset : DomainObject
	{
		private String m_assetLocation = "";
		private String m_assetFileName = "";

		public SMAsset(){}

		public String AssetLocation
		{
			get{ return m_assetLocation; }
			set{ m_assetLocation = value; }
		}

		public String AssetFileName
		{
			get{ return m_assetFileName; }
			set{ m_assetFileName = value; }
		}
		/// <summary>
		/// There is nothing extra to release when disposing, so control passes straight to the
		/// parameterless Dispose.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
			}
			Dispose();
		}
	}
}
