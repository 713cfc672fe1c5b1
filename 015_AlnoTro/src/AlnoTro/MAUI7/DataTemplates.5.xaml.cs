using Champ.Module.Do;

namespace AlnoTro.MAUI7
{
	public partial class DataTemplates : ResourceDictionary
	{
	}
}
