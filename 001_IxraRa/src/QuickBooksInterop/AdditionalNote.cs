#pragma warning disable 1591

namespace QuickBooksInterop
{

using System;
/// <summary>
/// This class represents a Note in the Customer record
/// </summary>
internal sealed class AdditionalNote: AddModAggregate, System.ICloneable
{
/// <summary>
/// NoteID
/// </summary>
private IntegerField noteId;
/// <summary>
/// Date
/// </summary>
private DateField noteDate;
/// <summary>
/// Note
/// </summary>
private StringField noteText;
/// <summary>
/// Creates a new AdditionalNote object.
/// </summary>
public AdditionalNote() : this(null, "AdditionalNotes", "AdditionalNotes", 1, 1, 2)
{
}
/// <summary>
/// Creates a new AdditionalNote object.
/// </summary>
public AdditionalNote(object owner, string name, string xmlName, int addMode, int modMode, int retMode): base(owner, name, xmlName, addMode, modMode, retMode)
{
 // Add and modify modes are 1 and return mode is 2 whatever the constructor was given.
 Reset("AdditionalNotes", 1, 1, 2);
 SetBaseTagName("AdditionalNotes");
}
/// <summary>
/// Implementation of <see cref="System.ICloneable.Clone"/>
/// </summary>
/// <returns>Copy of the object</returns>
public object Clone()
{
 // This is a shallow copy, so the copy shares its note fields with the original.
 return MemberwiseClone();
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override void OnInitialize()
{
 // NoteID uses -1 to mean unset; it is sent in modify requests but never in add requests.
 noteId = new IntegerField(null, -1, "NoteID", "NoteID", 2, 0, 2);
 noteDate = new DateField(null, "", "Date", "Date", 2, 2, 0);
 noteText = new StringField(null, "", "Note", "Note", 0, 0, 2);
 ChildCount = 0;
 Children = new QbField[ 3];
 Children[ChildCount++] = noteId;
 Children[ChildCount++] = noteDate;
 Children[ChildCount++] = noteText;
}

/// <summary>
/// <para>Internal use only.</para>
/// </summary>
/// <returns>Start tag</returns>
public override string GetOpenTag()
{
 return "<AdditionalNotes>";
}

/// <summary>
/// <para>Internal use only.</para>
/// </summary>
/// <returns>End tag</returns>
public override string GetCloseTag()
{
 return "</AdditionalNotes>";
}

/// <summary>
/// Do not call this function.
/// </summary>
/// <returns>QBXML portion of an AdditionalNote</returns>
public override string GetValue()
{
 string text  = "";
 // Each part is written only when set, so a blank note writes no text.
 if (!(noteId.GetCurrentValue() == -1)) text += noteId.BuildText();
 if (noteDate.RenderText().Length != 0) text += noteDate.BuildText();
 if (noteText.RenderText().Length != 0) text += noteText.BuildText();
 return text;
}
/// <summary>
/// Gets the NoteID element of this note, or an empty string when it is not set.
/// </summary>
/// <returns>Note ID</returns>
public string GetNoteText()
{
 // Modify requests need the note ID, which AdditionalNoteList adds from here when it is missing.
 if (!(noteId.GetCurrentValue() == -1)) return noteId.BuildText();
 else return "";
}
}
}
#pragma warning restore 1591
