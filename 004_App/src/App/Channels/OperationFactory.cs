/*
 * Turns an operation name into a new executable operation object. Only names that start with
 * "qbippp" minus one p, that is "qbipp", are compared further, using exact, case-sensitive
 * matches. Any name without a match, whether it has that prefix or not, ends in an
 * OperationNotFoundException naming it. A null name fails at the prefix test with a
 * NullReferenceException.
 */
using System;
using CData.Sql;
namespace App.Channels
{
	internal partial class OperationFactory
	{
		/// <summary>
		/// Creates a new instance on every call, so callers do not share operation state through
		/// this method.
		/// </summary>
		public IExecutable ResolveOperation(string operationName)
		{
			IExecutable operation = null;
			// The prefix test only narrows the search, and the exact comparisons below decide the
			// type. For example, "qbippFoo" passes this test but matches nothing and reaches the
			// throw.
			if (operationName.StartsWith("qbipp"))
			{
				if (operationName.Equals("qbippAddObject"))
				{
					operation = new XmlCreateOperation();
				}
				else
				{
					if (operationName.Equals("qbippAddJsonObject"))
					{
						operation = new TaxCodeJsonOperation();
					}
					else
					{
						if (operationName.Equals("qbippAuth"))
						{
							operation = new OAuthAuthorizeOperation();
						}
						else
						{
							if (operationName.Equals("qbippDeleteObject"))
							{
								operation = new DeleteOperation();
							}
							else
							{
								if (operationName.Equals("qbippDisconnect"))
								{
									operation = new DisconnectOperation();
								}
								else
								{
									if (operationName.Equals("qbippGetObject"))
									{
										operation = new QueryOperation();
									}
									else
									{
										if (operationName.Equals("qbippGetUserAuthorizationURL"))
										{
											operation = new OAuthUrlHandler();
										}
										else
										{
											if (operationName.Equals("qbippUpdateObject"))
											{
												operation = new UpdateEntityCommand();
											}
											else
											{
												if (operationName.Equals("qbippUploadAttachment"))
												{
													operation = new UploadAttachmentCommand();
												}
												else
												{
													// Two names map to the same download operation
													// class.
													if (operationName.Equals("qbippDownloadAttachment") || operationName.Equals("qbippDownloadNote"))
													{
														operation = new AttachmentDownloadOperation();
													}
													else
													{
														if (operationName.Equals("qbippDownloadPDF"))
														{
															operation = new PdfDownloadOperation();
														}
														else
														{
															if (operationName.Equals("qbippVoidInvoice"))
															{
																operation = new VoidInvoiceCommand();
															}
															else
															{
																if (operationName.Equals("qbippSendInvoice"))
																{
																	operation = new SendInvoiceCommand();
																}
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
			}
			// Null here means either that the name lacked the prefix or that it matched none of
			// the known names.
			if (operation == null)
			{
				throw new OperationNotFoundException("Unable to resolve an operation for " + operationName + ".");
			}
			IExecutable result = operation;
			return result;
		}
	}
}
