/*
 * Keeps the subscribed services from a company response as a list of SubscribedService objects. It
 * renders no request XML and reports no items, so it takes part only in parsing.
 */
namespace QuickBooksInterop
{
	using System;

	internal sealed class SubscribedServiceList : QbField
	{
		private ItemList services = new ItemList();

		internal SubscribedServiceList(object b, string c, string k, int @as, int bb, int be)
			: base(b, c, k, @as, bb, be)
		{
		}

		internal override string BuildText()
		{
			return "";
		}

		internal override bool HasItems()
		{
			return false;
		}

		internal override string RenderText()
		{
			return "";
		}

		internal override void AddItem(string b)
		{
			// Each call starts a new list, so services from an earlier response are dropped. An
			// EngineException during parsing leaves the list empty or partly filled.
			this.services = new ItemList();

			try
			{
				XmlTextCodec codec = new XmlTextCodec();
				codec.Dq(true);
				// The fragment is wrapped in a SubscribedServices element so that its child nodes
				// can be walked from a single root.
				codec.Parse("<SubscribedServices>" + b + "</SubscribedServices>");
				codec.SetXPath("/SubscribedServices");
				ItemList nodes = codec.GetXChildren();

				for (int i = 0; i < nodes.Count; i++)
				{
					ItemList children = ((QbRequestItem)nodes[i]).Children;
					string name = "";
					string domain = "";
					string status = "";

					for (int j = 0; j < children.Count; j++)
					{
						QbRequestItem child = (QbRequestItem)children[j];

						if (child.GetName().Equals("Name"))
							name = child.GetName();
						else if (child.GetName().Equals("Domain"))
							domain = child.GetName();
						else if (child.GetName().Equals("ServiceStatus"))
							status = child.GetName();
					}

					this.services.Add(new SubscribedService(name, domain, status));
				}
			}
			catch (EngineException)
			{
			}
		}

		public ItemList GetServices()
		{
			return this.services;
		}

	} // QuickBooksInterop.SubscribedServiceList
} // QuickBooksInterop
