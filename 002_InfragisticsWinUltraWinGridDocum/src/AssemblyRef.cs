namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
	using System;
	using Infragistics.Shared;

	/// <summary>
	/// Class AssemblyRef.
	/// </summary>
	internal class AssemblyRef
	{
		#region Member Variables

		/// <summary>
		/// Specifies the prefix of all assembly names
		/// </summary>
		private const string AssemblyPrefix		= "Fensarix";

		#region Base Resource Manager info

		/// <summary>
		/// Specifies the <see cref="Resources"/> path for this assembly.
		/// </summary>
		public const string BaseResourceName	= "Infragistics.Win.UltraWinGrid.DocumentExport.strings";
		
		/// <summary>
		/// Specifies the full name of the design assembly.
		/// </summary>
		public const string Design				= AssemblyPrefix + ".Win.v22.2.Design, Version=22.2.20222.16, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
		#endregion //Base Resource Manager info

		#endregion //Member Variables

		#region Constants

		/// <summary>
		/// Spelled out in full rather than built from AssemblyPrefix, so changing that prefix does
		/// not update this name or the product name below.
		/// </summary>
		internal const string AssemblyName = "Fensarix.Win.UltraWinGrid.DocumentExport.v22.2";
		internal const string AssemblyProduct = "Fensarix.Win.UltraWinGrid.DocumentExport";
		/// <summary>
		/// Base text only; nothing shown here appends a suffix or configuration to it.
		/// </summary>
		internal const string AssemblyDescriptionBase = "Infragistics UltraWinGrid Document Export class library";
		/// <summary>
		/// Build configuration recorded with the assembly identity; keep it in step with how the
		/// assembly is actually built.
		/// </summary>
		internal const string Configuration = "Release";
		internal const string ProductTitleSuffix = "";

		#endregion //Constants
	}
}
