namespace Disposable.Winforms.Installer
{
	using System.Reflection;

	/// <summary>
	/// Constant identity strings for the grid library, kept in one place so attributes, loading
	/// code and prefix checks use the same names.
	/// </summary>
	internal class AssemblyRef
	{
		/// <summary>The base resources file name (without the directory prefix and the file extension).</summary>
		public const string BaseResourceName = "Infragistics.Win.UltraWinGrid.strings";
		private const string AssemblyPrefix = "Infragistics";
		/// <summary><para>This reference string can be used to Load this assembly and its Design assembly (Infragistics.Win.Design).</para></summary>
		public const string Design = "Infragistics.Win.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
		/// <summary><para>This reference string can be used to Load this assembly's Formula Builder design assembly.</para></summary>
		public const string FormulaBuilderDesign = "Infragistics.Win.UltraWinCalcManager.v9.1.FormulaBuilder, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		/// <summary>
		/// Holds the same value as AssemblyName; change both together if the binder is expected to
		/// match this assembly.
		/// </summary>
		internal const string BinderAssemblyName = "Infragistics.Win.UltraWinGrid.v9.1";

		internal const string AssemblyName = "Infragistics.Win.UltraWinGrid.v9.1";
		internal const string AssemblyProduct = "Infragistics.Win.UltraWinGrid";
		internal const string AssemblyDescriptionBase = "Infragistics UltraGrid control class library";
		internal const string Configuration = "Release";

		internal const string ProductTitleSuffix = "";

		/// <summary>
		/// Accepts names that start with either the resource-name prefix or AssemblyPrefix, so both
		/// naming schemes pass.
		/// </summary>
		internal static readonly string[] AllowedAssemblyPrefixes = { "Infragistics", AssemblyPrefix };
	}
}
