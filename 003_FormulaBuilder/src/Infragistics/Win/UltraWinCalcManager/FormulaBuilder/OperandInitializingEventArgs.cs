using Infragistics.Win.CalcEngine;
using System.Security.Permissions;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinCalcManager.FormulaBuilder
{
    /// <summary>
    /// Provides data for the <see cref="UltraCalcFormulaBuilderDialog.OperandInitializing"/> event.
    /// </summary>
    public class OperandInitializingEventArgs : CancelEventArgs
	{
		#region Private Vars

		/// <summary>
		/// Fields are set only in the constructor and exposed read-only, so handlers can inspect
		/// the operand but only change Cancel.
		/// </summary>
		private string operandName;
		private object operandContext;
		private IFormulaProvider formulaProvider;

		#endregion //Private Vars

		#region Constructor

		/// <summary>
		/// Creates an instance of the OperandInitializingEventArgs class.
		/// </summary>
		public OperandInitializingEventArgs(string operandName, object operandContext, IFormulaProvider formulaProvider)
		{
			// Arguments are stored as given, without null checks, so a handler may receive null
			// for any of them.
			this.operandName = operandName;
			this.operandContext = operandContext;
			this.formulaProvider = formulaProvider;
		}

		#endregion //Constructor

		#region Public Props

		/// <summary>
		/// Gets the name of the operand that the FormulaBuilder is attempting to create.
		/// </summary>
		public string OperandName
		{
			get { return this.operandName; }
		}
		/// <summary>
		/// Gets the context for the operand.
		/// </summary>
		public object OperandContext
		{
			// Typed as object, so handlers must cast it to whatever the provider passed in.
			get { return this.operandContext; }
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
