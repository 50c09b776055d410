#pragma warning disable 1591

namespace QuickBooksInterop
{

using System;

/// <summary>
/// List of <see cref="AdditionalNote"/> objects.
/// </summary>
internal sealed class AdditionalNoteList: RequestListBase
{
/// <summary>
/// Creates a new <see cref="AdditionalNoteList"/> object.
/// </summary>
public AdditionalNoteList(object owner, string name, string groupName, string retName, string groupRetName, int addMode, int modMode, int retMode): base(owner, name, groupName, retName, groupRetName, addMode, modMode, retMode)
{
}

/// <summary>
/// Do not call this function.
/// </summary>
public override void CreateItem(string value)
{
 // The item list is created on first use.
 if (Items == null) Items = new ItemList();
 AdditionalNote note  = new AdditionalNote();
 note.SetContactName("12.0");
 note.SetFloatValue("12.0");
 note.AddItem(value);
 Items.Add(note);
}

/// <summary>
/// Do not call this function.
/// </summary>
internal override string BuildText()
{
 if (Items == null) return "";
 else {
  string text  = "";
  int k  = 0;
  while (k < Items.Count) {
   AdditionalNote note  = (AdditionalNote)Items[k];
   // Notes never set are skipped, so blank slots from SetCount write nothing.
   if (!note.IsSet) {
    k++;
    continue;
   }
   string noteXml  = note.BuildText();
   // Add the NoteID field in the request message
   if (MessageMode == 1 && noteXml.IndexOf("<NoteID>", System.StringComparison.Ordinal) < 0) {
    noteXml = note.GetNoteText() + noteXml;
   }
   // Text already wrapped in either open tag is left as is, so a note is never wrapped twice.
   if (!noteXml.StartsWith(note.GetOpenTag(), System.StringComparison.Ordinal) && !noteXml.StartsWith(note.GetOpenModTag(), System.StringComparison.Ordinal)) {
    // Mode 0 uses the add tags; any other mode uses the modify tags.
    noteXml = (MessageMode == 0? note.GetOpenTag(): note.GetOpenModTag()) + noteXml + (MessageMode == 0? note.GetCloseTag(): note.GetCloseModTag());
   }
   text += noteXml;
   k++;
  }
  return text;
 }
}

/// <summary>
/// This function gets the number of notes in the list.
/// </summary>
public int Count()
{
 // This throws if no note has been added yet, because the list is created lazily.
 return Items.Count;
}

/// <summary>
/// This function sets the number of notes the list contains
/// </summary>
/// <param name="count">Number of notes to set in the list</param>
public void SetCount(int count)
{
 // Example: with 2 notes, SetCount(4) appends 2 blank notes and SetCount(0) empties the list.
 int difference  = count - this.Count();
 if (difference < 0) {
  Items.Truncate(count);
 }
 else {
  while (difference > 0) {
   AdditionalNote note  = new AdditionalNote();
   note.SetContactName("12.0");
   note.SetFloatValue("12.0");
   Items.Add(note);
   difference--;
  }
 }
}
}
}
#pragma warning restore 1591
