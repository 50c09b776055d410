namespace IxraRa.ZenviRio
{
using System;
using QuickBooksInterop;
using System.ComponentModel;

/// <summary>
/// Wraps engine credentials: user name, password, company file and authorisation mode. Each getter
/// and setter reads or writes the engine object directly, with no cached copy.
/// </summary>
[System.ComponentModel.TypeConverterAttribute(typeof(ExpandableObjectConverter))]
public class AuthorizedUser: System.ICloneable, System.IDisposable, QuickBooksInterop.IDescriptiveObject
{
  /// <summary>
  /// The wrapped engine credentials. This is null after Dispose, and any property access after that
  /// throws NullReferenceException.
  /// </summary>
  private QuickBooksInterop.AuthCredentials obj = null;

  internal QuickBooksInterop.AuthCredentials Unwrap()
  {
	  return obj;
  }

  /// <summary>
  /// Takes the given credentials without copying them, so they stay shared with their other
  /// holders.
  /// </summary>
  internal AuthorizedUser(QuickBooksInterop.AuthCredentials obj)
  {
	  this.obj = obj;
  }

  public AuthorizedUser()
    {
      obj = new QuickBooksInterop.AuthCredentials();
    }

  /// <summary>
  /// <para>
  /// Creates an ZenviRio.AuthorizedUser object. ZenviRio requires that you create an ZenviRio.AuthorizedUser object and specify the QuickBooks user name (or, for multi-user mode, the username and password) that was authorized\nby your QB admin in the QB Application Certificate.
  /// </para>
  /// </summary>
  public AuthorizedUser(string user, string password)
    {
	  // Only user and password are given here. The company file and mode keep whatever defaults
	  // the engine constructor sets.
	  obj = new QuickBooksInterop.AuthCredentials(user, password);
    }

  /// <summary>
  /// <para>
  /// Creates an ZenviRio.AuthorizedUser object. ZenviRio requires that you create an ZenviRio.AuthorizedUser object and specify the QuickBooks user name (or, for multi-user mode, the username and password) and the QuickBooks company file name that was authorized\nby your QB admin in the QB Application Certificate.
  /// </para>
  /// </summary>
  public AuthorizedUser(string user, string password, string QBConnectionString)
    {
	  obj = new QuickBooksInterop.AuthCredentials(user, password, QBConnectionString);
    }

  /// <summary>
  /// <para>
  /// Creates an ZenviRio.AuthorizedUser object. ZenviRio requires that you create an ZenviRio.AuthorizedUser object and specify the QuickBooks user name (or, for multi-user mode, the username and password), the QuickBooks company file name, and the authorization mode that were authorized\nby your QB admin in the QB Application Certificate.
  /// </para>
  /// </summary>
  public AuthorizedUser(string user, string password, string QBConnectionString, AuthModes authMode)
    {
	  // The mode is passed as its integer value, so the AuthModes numbering must match the
	  // engine's.
	  obj = new QuickBooksInterop.AuthCredentials(user, password, QBConnectionString, (int)(authMode));
    }

  /// <summary>
  /// <para>
  /// Specifies the mode that that you wish to connect to QuickBooks using.
  /// </para>
  /// </summary>
  [System.ComponentModel.DefaultValue(AuthModes.amNormal)]
  public AuthModes AuthMode
  {
	  get
		  {
			  try
				{
					// Any integer from the engine is cast to AuthModes, even one that matches no
					// defined member.
					return (AuthModes)(obj.GetAuthMode());
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
	  set
		  {
			  try
				{
					obj.SetAuthMode((int)(value));
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
  }
  /// <summary>
  /// <para>
  /// Specifies the password.
  /// </para>
  /// </summary>
  [System.ComponentModel.DefaultValue("")]
  public string Password
  {
	  get
		  {
			  try
				{
					// Returns the password as a plain string, exactly as the engine holds it.
					return obj.GetPassword();
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
	  set
		  {
			  try
				{
					obj.SetPassword(value);
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
  }
  /// <summary>
  /// <para>
  /// Identify the company file to which ZenviRio should connect.
  /// </para>
  /// </summary>
  [System.ComponentModel.DefaultValue("")]
  public string QBConnectionString
  {
	  get
		  {
			  try
				{
					// The connection string is the engine's company file value. Reading one reads
					// the other.
					return obj.GetCompanyFile();
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
	  set
		  {
			  try
				{
					obj.SetCompanyFile(value);
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
  }
  /// <summary>
  /// <para>
  /// Specifies the user name.
  /// </para>
  /// </summary>
  [System.ComponentModel.DefaultValue("")]
  public string User
  {
	  get
		  {
			  try
				{
					return obj.GetUserName();
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
	  set
		  {
			  try
				{
					obj.SetUserName(value);
				}
			  catch(QuickBooksInterop.EngineException ex)
				{
					throw new ZenviRioException(ex);
				}
		  }
  }
  /// <summary>
  /// Disposes the engine credentials if they support it and then clears the field. Repeated calls
  /// have no further effect.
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
  /// Deep copy: the engine credentials are cloned, so changing the copy's password or user leaves
  /// this object untouched.
  /// </summary>
  public object Clone()
  {
	  return new AuthorizedUser((QuickBooksInterop.AuthCredentials)(obj.Clone()));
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
          // Returns an empty array rather than null when the engine object has no descriptive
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
   // Returns false when there is no descriptive engine object, including after Dispose.
   if(obj is IDescriptiveObject)
    return obj.GetShouldSerialize();
   else
    return false;
}
}
}
