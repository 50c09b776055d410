using System.Security.Permissions;
using Infragistics.Win.CalcEngine;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinCalcManager.FormulaBuilder
{
    /// <summary>
    /// Provides data for the <see cref="UltraCalcFormulaBuilderDialog.FunctionInitializing"/> event.
    /// </summary>
    public class FunctionInitializingEventArgs : CancelEventArgs
	{
		#region Private Vars

		/// <summary>
		/// Set only in the constructor; handlers can read the function but not replace it, only set
		/// Cancel from CancelEventArgs.
		/// </summary>
		private UltraCalcFunction function;		
		private IFormulaProvider formulaProvider;
		#endregion //Private Vars

		#region Constructor

		/// <summary>
		/// Creates an instance of the FunctionInitializingEventArgs class.
		/// </summary>
		public FunctionInitializingEventArgs(UltraCalcFunction function, IFormulaProvider formulaProvider)
		{			
			// Stored as given with no null check, so Function and FormulaProvider return exactly
			// what the caller passed.
			this.function = function;			
			this.formulaProvider = formulaProvider;
		}

		#endregion //Constructor

		#region Public Props

		/// <summary>
		/// Gets the function that the UltraCalcFormulaBuilderDialog is attempting to create.
		/// </summary>
		public UltraCalcFunction Function
		{
			get { return this.function; }
		}		
		
		/// <summary>
		/// This is a direct link to the UltraCalcManager.
		/// </summary>
		public IFormulaProvider FormulaProvider
		{
			get {return this.formulaProvider;}
		}
		#endregion //Public Props
	}
}
