/*
 * Last-in, first-out stack kept in an ObjectList, with the end of the list as the top. Pop and
 * Peek throw code 3501 when the stack is empty.
 */
using System;
using System.Collections.Generic;
namespace App.Channels
{
	internal sealed class ObjectStack
	{
		private ObjectList items = new ObjectList();
		public void Push(object item)
		{
			this.items.Add(item);
		}
		public object Pop()
		{
			bool flag = this.IsEmpty();
			if (flag)
			{
				throw new StreamWrapperException(3501, "Stack is empty.");
			}
			object result = this.items[this.Count() - 1];
			this.items.RemoveAt(this.Count() - 1);
			return result;
		}
		public object Peek()
		{
			bool flag = this.IsEmpty();
			if (flag)
			{
				throw new StreamWrapperException(3501, "Stack is empty.");
			}
			object result = this.items[this.Count() - 1];
			return result;
		}
		public int Count()
		{
			return this.items.Count;
		}
		public bool IsEmpty()
		{
			return this.Count() == 0;
		}
		public void Clear()
		{
			this.items.Clear();
		}
		/// <summary>
		/// Depth is counted from the top: 0 is the same item Peek returns and 1 is the one below
		/// it. There is no empty check here.
		/// </summary>
		public object PeekAt(int depth)
		{
			return this.items[this.Count() - depth - 1];
		}
	}
}
