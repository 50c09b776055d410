namespace IxraRa.ZenviRio
{
using System;
using QuickBooksInterop;
using System.ComponentModel;

/// <summary>
/// Read-only view of one engine response item: its XML and its type name. No setters exist, so
/// results can only be read through this class.
/// </summary>
[System.ComponentModel.TypeConverterAttribute(typeof(ExpandableObjectConverter))]
public class QBObjectResult: System.ICloneable, System.IDisposable, QuickBooksInterop.IDescriptiveObject
{
  /// <summary>
  /// The engine response item. This is null after Dispose, and any access after that throws.
  /// </summary>
  private QuickBooksInterop.ResponseItem obj = null;

  internal QuickBooksInterop.ResponseItem Unwrap()
  {
	  return obj;
  }

  internal QBObjectResult(QuickBooksInterop.ResponseItem obj)
  {
	  this.obj = obj;
  }

  /// <summary>
  /// A new result wraps an empty engine response item, so its values are whatever the engine
  /// reports for an unfilled item.
  /// </summary>
  public QBObjectResult()
    {
      obj = new QuickBooksInterop.ResponseItem();
    }

  /// <summary>
  /// <para>
  /// A Field Name
  /// </para>
  /// </summary>
  [System.ComponentModel.DefaultValue("")]
  public string Aggregate
  {
	  get
		  {
			  try
				{
					// Returns the raw XML of the response item as the engine produces it.
					return obj.GetXml();
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
  }
  /// <summary>
  /// <para>
  /// An Element for the Object name
  /// </para>
  /// </summary>
  [System.ComponentModel.DefaultValue("")]
  public string ObjName
  {
	  get
		  {
			  try
				{
					// Gives the engine's type name for the response item.
					return obj.GetTypeName();
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
  }
  /// <summary>
  /// Disposes the engine item if it supports that, then clears the field. A second call does
  /// nothing.
  /// </summary>
  public void Dispose()
    {
      if (obj != null && this.obj is System.IDisposable)
      {
        obj.Dispose();
  }
      this.obj = null;
    }

  /// <summary>
  /// Deep copy through the engine item's Clone, so the copy owns a separate response item.
  /// </summary>
  public object Clone()
  {
	  return new QBObjectResult((QuickBooksInterop.ResponseItem)(obj.Clone()));
  }

  /// <summary>
  /// <para>
  /// Returns the descriptive property names of the underlying object, or an empty array.
  /// </para>
  /// <para>
  /// WARNING: Do not use outside of ZenviRio
  /// </para>
  /// </summary>
  [ EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never) ]
  public string[] GetDescriptiveProps()
  {
          // Returns an empty array instead of null when the engine item offers no descriptive
          // properties.
          if (obj is IDescriptiveObject)
              return obj.GetDescriptiveProps();
          else
              return new string[0];
  }

  /// <summary>
  /// <para>
  /// Indicates if the underlying object should be serialized.
  /// </para>
  /// <para>
  /// WARNING: Do not use outside of ZenviRio
  /// </para>
  /// </summary>
  [ EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never) ]
  public bool GetShouldSerialize()
  {
   // Returns false when no descriptive engine object is present, including after Dispose.
   if(obj is IDescriptiveObject)
    return obj.GetShouldSerialize();
   else
    return false;
	  }
  }
}
