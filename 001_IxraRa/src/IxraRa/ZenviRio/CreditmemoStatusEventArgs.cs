/*
 * Holds a single status message, with an internal Charset, for an event handler.
 */
using System;
using QuickBooksInterop;
namespace IxraRa.ZenviRio {
public class CreditmemoStatusEventArgs : EventArgs {
  internal string Charset = null;

  internal string _Message = null;
  public string Message {
    get { return _Message; }
  }

}
}
