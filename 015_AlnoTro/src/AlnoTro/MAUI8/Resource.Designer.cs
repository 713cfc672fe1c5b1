#pragma warning disable 1591

namespace AlnoTro.MAUI8
{
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("Xamarin.Android.Build.Tasks", "1.0.0.0")]
	public partial class Resource
	{
		static Resource()
		{
		}
	}
}
#pragma warning restore 1591
