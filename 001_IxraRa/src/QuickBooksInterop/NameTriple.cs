/*
 * Holds three strings, each empty by default and set only by the constructor, and reads each back
 * through its own getter; Clone makes a shallow copy.
 */
using System;

namespace QuickBooksInterop
{
   internal sealed class NameTriple : System.ICloneable
   {
      public NameTriple()
         : this("", "", "")
      {
      }
      private string tertiary = "";
      private string primary = "";
      private string secondary = "";
      public NameTriple(string primary, string secondary, string tertiary)
      {
         this.tertiary = tertiary;
         this.primary = primary;
         this.secondary = secondary;
      }
      /// <summary>
      /// MemberwiseClone copies the three string references, and because strings cannot be changed
      /// in place, the copy behaves independently of the source.
      /// </summary>
      public object Clone()
      {
         return MemberwiseClone();
      }
      public string GetPrimary()
      {
         return primary;
      }
      public string GetSecondary()
      {
         return secondary;
      }
      public string GetTertiary()
      {
         return tertiary;
      }
   }
}
