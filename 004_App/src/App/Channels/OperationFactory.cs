using System;
using CData.Sql;
namespace App.Channels
{
	/// <summary>
	/// Maps an operation name to a new handler object; names without the "qbipp" prefix never
	/// match.
	/// </summary>
	internal partial class OperationFactory
	{
		/// <summary>
		/// Every call returns a new instance. An unknown name throws OperationNotFoundException,
		/// never returns null.
		/// </summary>
		public IExecutable ResolveOperation(string operationName)
		{
			IExecutable operation = null;
			bool matched = operationName.StartsWith("qbipp");
			if (matched)
			{
				matched = operationName.Equals("qbippAddObject");
				if (matched)
				{
					operation = new XmlCreateOperation();
				}
				else
				{
					matched = operationName.Equals("qbippAddJsonObject");
					if (matched)
					{
						operation = new TaxCodeJsonOperation();
					}
					else
					{
						matched = operationName.Equals("qbippAuth");
						if (matched)
						{
							operation = new OAuthAuthorizeOperation();
						}
						else
						{
							matched = operationName.Equals("qbippDeleteObject");
							if (matched)
							{
								operation = new DeleteOperation();
							}
							else
							{
								matched = operationName.Equals("qbippDisconnect");
								if (matched)
								{
									operation = new DisconnectOperation();
								}
								else
								{
									matched = operationName.Equals("qbippGetObject");
									if (matched)
									{
										operation = new QueryOperation();
									}
									else
									{
										matched = operationName.Equals("qbippGetUserAuthorizationURL");
										if (matched)
										{
											operation = new OAuthUrlHandler();
										}
										else
										{
											matched = operationName.Equals("qbippUpdateObject");
											if (matched)
											{
												operation = new UpdateEntityCommand();
											}
											else
											{
												matched = operationName.Equals("qbippUploadAttachment");
												if (matched)
												{
													operation = new UploadAttachmentCommand();
												}
												else
												{
													// Attachments and notes share one download handler.
													matched = operationName.Equals("qbippDownloadAttachment") || operationName.Equals("qbippDownloadNote");
													if (matched)
													{
														operation = new AttachmentDownloadOperation();
													}
													else
													{
														matched = operationName.Equals("qbippDownloadPDF");
														if (matched)
														{
															operation = new PdfDownloadOperation();
														}
														else
														{
															matched = operationName.Equals("qbippVoidInvoice");
															if (matched)
															{
																operation = new VoidInvoiceCommand();
															}
															else
															{
																matched = operationName.Equals("qbippSendInvoice");
																if (matched)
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
			matched = operation == null;
			if (matched)
			{
				throw new OperationNotFoundException("Unable to resolve an operation for " + operationName + ".");
			}
			IExecutable result = operation;
			return result;
		}
	}
}
