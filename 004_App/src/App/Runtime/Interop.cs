// The small declarations that QuickBooksOnlineEx3.ddx.g.cs names and nothing else holds: the
// data adapter's typed row events, the sync transform's event data, and two Win32 crypto shapes.
using System;
using System.Data;
using System.Data.Common;
using System.Runtime.InteropServices;

namespace System.Data.CData.QuickBooksOnline {
	internal sealed class TemplateRowUpdatedEventArgs : RowUpdatedEventArgs {
		public TemplateRowUpdatedEventArgs(DataRow row, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
			: base(row, command, statementType, tableMapping) { }
	}

	internal sealed class TemplateRowUpdatingEventArgs : RowUpdatingEventArgs {
		public TemplateRowUpdatingEventArgs(DataRow row, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
			: base(row, command, statementType, tableMapping) { }
	}
}

namespace CData.Sql {
	/// <summary>The row a sync transform is about to write.</summary>
	public class TransformEventArgs : EventArgs {
		public DataRow Row;
	}
}

namespace nsoftware.Sys.Internal.Public {
	/// <summary>Win32 FILETIME: 100-nanosecond intervals since 1601-01-01 UTC, in two halves.</summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct MYFILETIME {
		public uint dwLowDateTime;
		public uint dwHighDateTime;
	}

	internal static class SystemCrypto {
		/// <summary>Win32 PFN_CRYPT_GET_SIGNER_CERTIFICATE.</summary>
		public delegate IntPtr CryptGetSignerCertificateCallbackDelegate(IntPtr pvGetArg, uint dwCertEncodingType, IntPtr pSignerId, IntPtr hMsgCertStore);
	}
}
