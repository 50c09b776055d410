// The names the operations resolve another operation by ("qbippGetObject" -> QueryOperation, ...).
namespace App.Channels {
	internal partial class OperationFactory {
		/// <summary>A new handler for the operation name; OperationNotFoundException for an unknown one.</summary>
		public IExecutable Get(string operationName) {
			return ResolveOperation(operationName);
		}
	}
}
