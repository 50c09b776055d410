/*
 * Holds the settings that WebConnectorServer.CreateQwcFile writes into the connector configuration
 * file, as plain get/set pairs with no checks of their own. Strings start empty and numbers start
 * at zero. The integer codes are validated and turned into names only when the file is written, so
 * an out-of-range value is accepted here and fails later. Clone returns a memberwise copy; every
 * field is a string, bool or int, so the copy shares no mutable state with the original.
 */
namespace QuickBooksInterop {


  using System;

  internal sealed partial class QwcFileSettings: System.ICloneable {
    private string appDescription="";
    private string appDisplayName="";
    private string appId="";
    private string appName="";
    private string appSupportUrl="";
    private string appUniqueName="";
    private string appUrl="";
    /// <summary>
    /// Written only when QbType is 0 and the value is not empty.
    /// </summary>
    private string authFlags="";
    private string fileId="";
    private bool isReadOnly;
    private bool notify;
    private string ownerId="";
    /// <summary>
    /// When written, 0 becomes pdpNotNeeded, 1 pdpOptional and 2 pdpRequired; any other value makes
    /// CreateQwcFile throw 829.
    /// </summary>
    private int personalDataRef;
    /// <summary>
    /// 0 is written as QBFS and also enables the AuthFlags element, and 1 is written as QBPOS;
    /// other values throw 830.
    /// </summary>
    private int qbType;
    /// <summary>
    /// Zero leaves the Scheduler element out of the file; any other value is written as
    /// RunEveryNSeconds.
    /// </summary>
    private int runEverySeconds;
    private string style="";
    /// <summary>
    /// 1 is written as umpRequired and 0 as umpOptional; other values throw 831.
    /// </summary>
    private int unattendedMode;
    private string userName="";

    /// <summary>
    /// CreateQwcFile does not write this value; it is only stored and returned.
    /// </summary>
    private string auxiliaryText="";

    /// <summary>
    /// Reassigns the same defaults as the field initializers, so writing a fresh instance fails
    /// with 828 at AppName until the required strings are set.
    /// </summary>
    public QwcFileSettings ()
    {
      appDescription="";
      appDisplayName="";
      this.appId="";
      appName="";
      appSupportUrl="";
      this.appUniqueName="";
      this.appUrl="";
      authFlags="";
      this.fileId="";
      isReadOnly=false;
      notify=false;
      this.ownerId="";
      this.personalDataRef=0;
      qbType=0;
      runEverySeconds=0;
      style="";
      unattendedMode=0;
      userName="";
      auxiliaryText="";
    }

    public string GetAuxiliaryText()
    {
      return auxiliaryText;
    }

    public void SetAuxiliaryText(string value)
    {
      auxiliaryText=value;
    }

    public string GetAppDescription()
    {
      return appDescription;
    }

    public void SetAppDescription(string value)
    {
      appDescription=value;
    }

    public string GetAppDisplayName()
    {
      return appDisplayName;
    }

    public void SetAppDisplayName(string value)
    {
      appDisplayName=value;
    }

    public string GetAppId()
    {
      return this.appId;
    }

    public void SetAppId(string value)
    {
      this.appId=value;
    }

    public string GetAppName()
    {
      return appName;
    }

    public void SetAppName(string value)
    {
      appName=value;
    }

    public string GetAppSupportUrl()
    {
      return appSupportUrl;
    }

    public void SetAppSupportUrl(string value)
    {
      appSupportUrl=value;
    }

    public string GetAppUniqueName()
    {
      return this.appUniqueName;
    }

    public void SetAppUniqueName(string value)
    {
      this.appUniqueName=value;
    }

    public string GetAppUrl()
    {
      return this.appUrl;
    }

    public void SetAppUrl(string value)
    {
      this.appUrl=value;
    }

    public string GetAuthFlags()
    {
      return authFlags;
    }

    public void SetAuthFlags(string value)
    {
      authFlags=value;
    }

    public string GetFileId()
    {
      return this.fileId;
    }

    public void SetFileId(string value)
    {
      this.fileId=value;
    }

    public bool GetIsReadOnly()
    {
      return isReadOnly;
    }

    public void SetIsReadOnly(bool value)
    {
      isReadOnly=value;
    }

    public bool GetNotify()
    {
      return notify;
    }

    public void SetNotify(bool value)
    {
      notify=value;
    }

    public string GetOwnerId()
    {
      return this.ownerId;
    }

    public void SetOwnerId(string value)
    {
      this.ownerId=value;
    }

    public int GetPersonalDataRef()
    {
      return this.personalDataRef;
    }

    public void SetPersonalDataRef(int value)
    {
      this.personalDataRef=value;
    }

    public int GetQbType()
    {
      return qbType;
    }

    public void SetQbType(int value)
    {
      qbType=value;
    }

    public int GetRunEverySeconds()
    {
      return runEverySeconds;
    }

    public void SetRunEverySeconds(int value)
    {
      runEverySeconds=value;
    }

    public string GetStyle()
    {
      return style;
    }

    public void SetStyle(string value)
    {
      style=value;
    }

    public int GetUnattendedMode()
    {
      return unattendedMode;
    }

    public void SetUnattendedMode(int value)
    {
      unattendedMode=value;
    }

    public string GetUserName()
    {
      return userName;
    }

    public void SetUserName(string value)
    {
      userName=value;
    }

    public System.Object Clone()
    {
      return MemberwiseClone();
    }
  }
}
