// Helpers called by QuickBooksOnlineConnectionStringBuilder: the connection-string reader and writer,
// the property editors and converters named in its attributes (the value helpers are in App/Runtime/Values.cs).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;
using System.Text;

namespace App.Channels
{
	/// <summary>One key=value pair read from a connection string.</summary>
	internal sealed class ConnectionStringPair
	{
		public string L;
		public string J;
	}

	/// <summary>Reads the pairs of a connection string in order; X returns null after the last.</summary>
	internal sealed class ConnectionStringReader
	{
		readonly Queue<ConnectionStringPair> pairs = new Queue<ConnectionStringPair>();

		public ConnectionStringReader(string text)
		{
			var b = new DbConnectionStringBuilder();
			b.ConnectionString = text ?? "";
			foreach (string k in b.Keys) {
				pairs.Enqueue(new ConnectionStringPair { L = k, J = Convert.ToString(b[k]) });
			}
		}

		public ConnectionStringPair X()
		{
			return pairs.Count == 0 ? null : pairs.Dequeue();
		}
	}

	/// <summary>Writes key=value pairs, quoting values where the syntax needs it.</summary>
	internal sealed class ConnectionStringWriter
	{
		readonly StringBuilder text = new StringBuilder();

		public void GR(string key, string value)
		{
			if (value == null) {
				return;
			}
			DbConnectionStringBuilder.AppendKeyValuePair(text, key, value);
		}

		public string k()
		{
			return text.ToString();
		}
	}

	internal static class StringFormatter
	{
		public static string GR(string format, params object[] args)
		{
			return string.Format(format, args);
		}
	}

	/// <summary>Names the values a connection property accepts.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	internal sealed class CandidateValueAttribute : Attribute
	{
		public readonly string[] Values;

		public CandidateValueAttribute(string values)
		{
			Values = values.Split(',');
		}
	}

	/// <summary>Marks a property that the designer shows.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	internal sealed class MyBrowsableAttribute : Attribute
	{
	}

	/// <summary>Offers a property's candidate values as a drop-down list.</summary>
	internal sealed class QuickBooksOnlineConnectionStringBuilderConverter : StringConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			return context != null && context.PropertyDescriptor != null && context.PropertyDescriptor.Attributes[typeof(CandidateValueAttribute)] != null;
		}

		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			var a = (CandidateValueAttribute)context.PropertyDescriptor.Attributes[typeof(CandidateValueAttribute)];
			return new StandardValuesCollection(a.Values);
		}
	}

	/// <summary>Lists the builder's properties in name order.</summary>
	internal sealed class QuickBooksOnlineConnectionStringBuilderPropertySorter : ExpandableObjectConverter
	{
		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
		{
			PropertyDescriptorCollection all = TypeDescriptor.GetProperties(value, attributes);
			return all.Sort(all.Cast<PropertyDescriptor>().Select(p => p.Name).OrderBy(n => n, StringComparer.OrdinalIgnoreCase).ToArray());
		}
	}

	internal sealed class FolderSelector : System.Windows.Forms.Design.FolderNameEditor
	{
	}

	internal sealed class FileSelector : System.Windows.Forms.Design.FileNameEditor
	{
	}
}
