/// <summary>
/// Holds fixed assembly metadata and the resource name; the assembly and product names both join
/// one private prefix at compile time.
/// </summary>
internal class AssemblyRef {
	public const string BaseResourceName = "Infragistics.Win.UltraWinCalcManager.FormulaBuilder.strings";

	private const string AssemblyPrefix = "Infragistics4";
	internal const string AssemblyName = AssemblyPrefix + ".Win.UltraWinCalcManager.v22.2.FormulaBuilder";
	internal const string AssemblyProduct = AssemblyPrefix + ".Win.UltraWinCalcManager";
	internal const string AssemblyDescriptionBase = "Infragistics UltraCalcManager component designer library";
	internal const string Configuration = "Release";
}
internal class ResourceCustomizerLocator {
	/// <summary>
	/// Created once, on first use of the class, and shared by every caller.
	/// </summary>
	internal static readonly Infragistics.Shared.ResourceCustomizer Customizer = new Infragistics.Shared.ResourceCustomizer();
}
