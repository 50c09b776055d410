namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
	/// <summary>
	/// A container class that exposes a static ResourceCustomizer instance.
	/// </summary>
	internal class ResourceCustomizerLocator
	{
		#region Member Variables

		/// <summary>
		/// One instance shared by every caller; readonly fixes the reference, but its
		/// customizations can still change at run time.
		/// </summary>
		internal static readonly Infragistics.Shared.ResourceCustomizer Customizer = new Infragistics.Shared.ResourceCustomizer();

		#endregion //Member Variables
	}
}
