/*
 * Turns an operation name into a newly created handler object. f accepts only names that begin
 * with "qbipp" and then match one of thirteen exact, case-sensitive names. An unknown name throws
 * hh with the name in the message, so f never returns null.
 */
using System;

namespace rno220L {
	internal class uEV {
		public gj f(string operationName) {
			gj gj = null;
			// A null name throws NullReferenceException here, before the hh check below is
			// reached.
			if (operationName.StartsWith("qbipp")) {
				if (operationName.Equals("qbippAddObject")) {
					gj = new uEZ();
				} else if (operationName.Equals("qbippAddJsonObject")) {
					gj = new uEi();
				} else if (operationName.Equals("qbippAuth")) {
					gj = new uSF();
				} else if (operationName.Equals("qbippDeleteObject")) {
					gj = new uSY();
				} else if (operationName.Equals("qbippDisconnect")) {
					gj = new uSC();
				} else if (operationName.Equals("qbippGetObject")) {
					gj = new uSN();
				} else if (operationName.Equals("qbippGetUserAuthorizationURL")) {
					gj = new uSj();
				} else if (operationName.Equals("qbippUpdateObject")) {
					gj = new uSg();
				} else if (operationName.Equals("qbippUploadAttachment")) {
					gj = new uSV();
				} else if (operationName.Equals("qbippDownloadAttachment")) {
					gj = new uSu();
				} else if (operationName.Equals("qbippDownloadPDF")) {
					gj = new uSE();
				} else if (operationName.Equals("qbippVoidInvoice")) {
					gj = new uST();
				} else if (operationName.Equals("qbippSendInvoice")) {
					gj = new uSm();
				}
			}
			// This covers names without the prefix as well as prefixed names that matched no case.
			if (gj == null) {
				throw new hh("Unable to resolve an operation for " + operationName + ".");
			}
			return gj;
		}
	}
}
