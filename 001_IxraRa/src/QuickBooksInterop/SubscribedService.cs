/*
 * Holds the name, domain and status of one subscribed service as strings that start empty and are
 * fixed at construction. Clone copies it memberwise, which gives an independent copy because
 * strings are immutable.
 */
namespace QuickBooksInterop
{
using System;

	internal sealed class SubscribedService : ICloneable
	{
		private System.String name = "";
		private System.String domain = "";
		private System.String serviceStatus = "";
		public System.Object Clone()
		{
			return this.MemberwiseClone();
		}

		public System.String GetDomain()
		{
			return this.domain;
		}
		public System.String GetServiceStatus()
		{
			return this.serviceStatus;
		}
		public System.String GetName()
		{
			return this.name;
		}

		public SubscribedService()
		{
			this.name = "";
			this.domain = "";
			this.serviceStatus = "";
		}

		public SubscribedService(System.String a, System.String b, System.String c)
		{
			name = a;
			domain = b;
			serviceStatus = c;
		}

	} // QuickBooksInterop.SubscribedService
} // QuickBooksInterop
