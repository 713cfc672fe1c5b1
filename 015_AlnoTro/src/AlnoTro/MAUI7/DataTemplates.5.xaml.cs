using Champ.Module.Do;

namespace AlnoTro.MAUI7
{
	public partial class DataTemplates : ResourceDictionary
	{
		/// <summary>
		/// Loads the dictionary's markup-defined templates when the dictionary is created.
		/// </summary>
		public DataTemplates() 
		{
			InitializeComponent();
		}
	}
}

namespace AlnoTro.MAUI8
{
	public partial class DataTemplates : ResourceDictionary
	{
		public DataTemplates()
		{
			InitializeComponent();
		}
	}
}
