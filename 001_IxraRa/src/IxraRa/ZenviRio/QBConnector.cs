/*
 * Wraps a QuickBooksInterop.QuickBooksServer engine as a designer-friendly Component. The
 * constructor creates the engine, sets its defaults and settles licensing, and the properties and
 * methods mostly forward to the engine, turning EngineException into ZenviRioQbconnectorException.
 * The engine reports activity by calling the Fire methods, which fill an event-args object, run
 * the subscribers either inline or marshalled through the InvokeThrough context by InvokeEvent,
 * and copy writable fields back into one-element arrays. Handler exceptions are caught, wrapped as
 * EngineException with code -1 and handed to obj.RaiseError, in most cases after also going to
 * OnError. Subscriber lists live in delegate fields updated by lock-free compare-and-swap, and
 * RTKCheck validates the runtime key once before the listening, user, configuration and control
 * calls.
 */
using IxraRa.ZenviRio;

namespace IxraRa.ZenviRio
{
    using System;
    using System.Threading;
    using System.Net;
    using System.ComponentModel;
    using System.Security.Permissions;
    using QuickBooksInterop;

    [DefaultEvent("OnStatus")]
    [LicenseProvider(typeof(QbconnectorExtraValues))]
    public partial class Qbconnector : System.ComponentModel.Component, QuickBooksInterop.IConnectorListener, QuickBooksInterop.IComponentHost
    {

        /// <summary>
        /// Raises OnAuthorization for one credential check and is hidden from IntelliSense. accept
        /// is a one-element array used as an in/out flag: accept[0] seeds e.Accept, handlers may
        /// change it, and the final value is written back so the caller can read the decision.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireAuthorization(string connectionId, int userIndex, string user, string password, bool[] accept)
        {
            // With no subscribers nothing runs and accept[0] keeps the value the caller passed in.
            if (authorizationHandler != null)
            {
                QbconnectorAuthorizationEventArgs e = new QbconnectorAuthorizationEventArgs();
                // Charset is read from the engine on every call, so each args object reflects the
                // engine's current charset setting.
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._UserIndex = userIndex;
                e._User = user;
                e._Password = password;
                // Only element 0 is read; an empty array throws IndexOutOfRangeException here,
                // before any handler runs.
                e._Accept = accept[0];
                try
                {
                    // Marshals only when InvokeThrough is set and the caller is not already on
                    // that context. Example: with invoker set to a UI context, a call from an
                    // engine thread whose Current is null goes through InvokeEvent, while a call
                    // made on the UI thread runs the handlers inline. The non-short-circuit &
                    // evaluates both sides, and neither side has side effects.
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(authorizationHandler, e);
                    }
                    else
                        authorizationHandler(this, e);
                }
                catch (Exception ex)
                {
                    // Keeps handler failures from escaping into the engine: a handler that throws
                    // "boom" becomes an EngineException with code -1 and the message "An unhandled
                    // error occurred in the Authorization event handler: boom".
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Authorization event handler: " + ex.Message);
                    // The wrapped error goes to OnError subscribers first and is then handed to
                    // the engine through RaiseError.
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
                // This runs after the try/catch, so the value is copied back even when a handler
                // threw. All subscribers share one args object, so with several handlers the last
                // one to set Accept decides.
                accept[0] = e._Accept;
            }
        }

        /// <summary>
        /// Custom accessors store subscribers in authorizationHandler without a lock. A do/while
        /// loop reads the current delegate, builds a new combined or reduced delegate, and installs
        /// it with Interlocked.CompareExchange only if the field still holds the delegate that was
        /// read.
        /// </summary>
        [Description("Fired when the client presents its credentials to the server.")]
        public event OnAuthorizationHandler OnAuthorization
        {
            add
            {
                OnAuthorizationHandler old;
                OnAuthorizationHandler tick;

                // CompareExchange returns the value it found. If another thread swapped the field
                // in between, that value differs from old and the loop retries. Example: threads A
                // and B both read null; A installs hA; B's exchange finds hA instead of null, so B
                // loops and installs hA+hB. The casts to object make the loop condition a
                // reference comparison rather than delegate value equality.
                do
                {
                    old = authorizationHandler;
                    // Delegates are immutable, so Combine returns a new delegate and old stays
                    // intact for the comparison. Combine(null, value) yields value, and
                    // Combine(old, null) yields old, so adding null changes nothing.
                    tick = (OnAuthorizationHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref authorizationHandler, tick, old) != (object)old);
            }
            remove
            {
                OnAuthorizationHandler old;
                OnAuthorizationHandler tick;

                do
                {
                    old = authorizationHandler;
                    // Remove takes out the last occurrence of value's invocation list. If value is
                    // not subscribed it returns old unchanged, and removing the only handler
                    // yields null, which the Fire method treats as having no subscribers.
                    tick = (OnAuthorizationHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref authorizationHandler, tick, old) != (object)old);
            }
        }

        /// <summary>
        /// Handlers receive this component as sender, whether they are called inline or through
        /// DynamicInvoke in InvokeEvent.
        /// </summary>
        public delegate void OnAuthorizationHandler(object sender, QbconnectorAuthorizationEventArgs e);


        /// <summary>
        /// Raises OnConnected with the engine's status code and description. Nothing is copied
        /// back, because the args expose no setters.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireConnected(string connectionId, int statusCode, string description)
        {
            if (connectedHandler != null)
            {
                QbconnectorConnectedEventArgs e = new QbconnectorConnectedEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._StatusCode = statusCode;
                e._Description = description;
                try
                {
                    // Same routing rule as in FireAuthorization: marshal through InvokeEvent only
                    // when a context is set and is not the current one.
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(connectedHandler, e);
                    }
                    else
                        connectedHandler(this, e);
                }
                catch (Exception ex)
                {
                    // Wraps a handler failure as EngineException with code -1, naming the
                    // Connected event in the message.
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Connected event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Uses the same compare-and-swap accessors as OnAuthorization, over connectedHandler.
        /// </summary>
        [Description("This event is fired immediately after a connection completes (or fails).")]
        public event OnConnectedHandler OnConnected
        {
            add
            {
                OnConnectedHandler old;
                OnConnectedHandler tick;

                do
                {
                    old = connectedHandler;
                    tick = (OnConnectedHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref connectedHandler, tick, old) != (object)old);
            }
            remove
            {
                OnConnectedHandler old;
                OnConnectedHandler tick;

                do
                {
                    old = connectedHandler;
                    tick = (OnConnectedHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref connectedHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnConnectedHandler(object sender, QbconnectorConnectedEventArgs e);


        /// <summary>
        /// Raises OnConnectionRequest with the remote address and port. accept works as in
        /// FireAuthorization: element 0 goes in, is seeded into e.Accept, and is written back
        /// afterwards.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireConnectionRequest(string address, int port, bool[] accept)
        {
            if (connectionRequestHandler != null)
            {
                QbconnectorConnectionRequestEventArgs e = new QbconnectorConnectionRequestEventArgs();
                e.Charset = obj.GetCharset();
                e._Address = address;
                e._Port = port;
                // Needs accept to have at least one element, or the method throws before the
                // handlers run.
                e._Accept = accept[0];
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(connectionRequestHandler, e);
                    }
                    else
                        connectionRequestHandler(this, e);
                }
                catch (Exception ex)
                {
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the ConnectionRequest event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
                // Copied back whether or not a handler threw, so a handler that set Accept before
                // failing still has its choice returned.
                accept[0] = e._Accept;
            }
        }

        /// <summary>
        /// Lock-free subscription over connectionRequestHandler, using the same retry loop as the
        /// other events.
        /// </summary>
        [Description("This event is fired when a request for connection comes from a remote host.")]
        public event OnConnectionRequestHandler OnConnectionRequest
        {
            add
            {
                OnConnectionRequestHandler old;
                OnConnectionRequestHandler tick;

                do
                {
                    old = connectionRequestHandler;
                    tick = (OnConnectionRequestHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref connectionRequestHandler, tick, old) != (object)old);
            }
            remove
            {
                OnConnectionRequestHandler old;
                OnConnectionRequestHandler tick;

                do
                {
                    old = connectionRequestHandler;
                    tick = (OnConnectionRequestHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref connectionRequestHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnConnectionRequestHandler(object sender, QbconnectorConnectionRequestEventArgs e);


        /// <summary>
        /// Raises OnDisconnected with the closing status code and description for one connection.
        /// It has no out-values.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireDisconnected(string connectionId, int statusCode, string description)
        {
            if (disconnectedHandler != null)
            {
                QbconnectorDisconnectedEventArgs e = new QbconnectorDisconnectedEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._StatusCode = statusCode;
                e._Description = description;
                try
                {
                    // Handlers run inline unless a different SynchronizationContext was assigned
                    // through InvokeThrough.
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(disconnectedHandler, e);
                    }
                    else
                        disconnectedHandler(this, e);
                }
                catch (Exception ex)
                {
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Disconnected event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Same compare-and-swap add and remove pattern, over disconnectedHandler.
        /// </summary>
        [Description("This event is fired when a connection is closed.")]
        public event OnDisconnectedHandler OnDisconnected
        {
            add
            {
                OnDisconnectedHandler old;
                OnDisconnectedHandler tick;

                do
                {
                    old = disconnectedHandler;
                    tick = (OnDisconnectedHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref disconnectedHandler, tick, old) != (object)old);
            }
            remove
            {
                OnDisconnectedHandler old;
                OnDisconnectedHandler tick;

                do
                {
                    old = disconnectedHandler;
                    tick = (OnDisconnectedHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref disconnectedHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnDisconnectedHandler(object sender, QbconnectorDisconnectedEventArgs e);


        /// <summary>
        /// Raises OnError for an engine-reported error code and description. Its error path differs
        /// from the other Fire methods.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireError(string connectionId, int errorCode, string description)
        {
            if (errorHandler != null)
            {
                QbconnectorErrorEventArgs e = new QbconnectorErrorEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._ErrorCode = errorCode;
                e._Description = description;
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(errorHandler, e);
                    }
                    else
                        errorHandler(this, e);
                }
                catch (Exception ex)
                {
                    // Unlike the other Fire methods, this catch does not call ReportEventError,
                    // which would invoke the same errorHandler that just threw. The wrapped
                    // exception goes only to obj.RaiseError.
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Subscriptions land in errorHandler, which is also read by ReportEventError for failures
        /// in every other event.
        /// </summary>
        [Description("This event fires information about errors during data delivery.")]
        public event OnErrorHandler OnError
        {
            add
            {
                OnErrorHandler old;
                OnErrorHandler tick;

                do
                {
                    old = errorHandler;
                    tick = (OnErrorHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref errorHandler, tick, old) != (object)old);
            }
            remove
            {
                OnErrorHandler old;
                OnErrorHandler tick;

                do
                {
                    old = errorHandler;
                    tick = (OnErrorHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref errorHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnErrorHandler(object sender, QbconnectorErrorEventArgs e);


        /// <summary>
        /// Raises OnHeader with one header name and value for the given connection. It is read-only
        /// for handlers.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireHeader(string connectionId, string header, string value)
        {
            if (headerHandler != null)
            {
                QbconnectorHeaderEventArgs e = new QbconnectorHeaderEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._Header = header;
                e._Value = value;
                try
                {
                    // When marshalled, this call blocks until the posted handlers finish; see
                    // InvokeEvent.
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(headerHandler, e);
                    }
                    else
                        headerHandler(this, e);
                }
                catch (Exception ex)
                {
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Header event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Compare-and-swap accessors over headerHandler.
        /// </summary>
        [Description("HTTP headers sent by the client.")]
        public event OnHeaderHandler OnHeader
        {
            add
            {
                OnHeaderHandler old;
                OnHeaderHandler tick;

                do
                {
                    old = headerHandler;
                    tick = (OnHeaderHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref headerHandler, tick, old) != (object)old);
            }
            remove
            {
                OnHeaderHandler old;
                OnHeaderHandler tick;

                do
                {
                    old = headerHandler;
                    tick = (OnHeaderHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref headerHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnHeaderHandler(object sender, QbconnectorHeaderEventArgs e);


        /// <summary>
        /// Raises OnRequest with the request text and the index of the user it belongs to. Handlers
        /// cannot change anything that flows back to the engine.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireRequest(string connectionId, int userIndex, string request)
        {
            if (requestHandler != null)
            {
                QbconnectorRequestEventArgs e = new QbconnectorRequestEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._UserIndex = userIndex;
                e._Request = request;
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(requestHandler, e);
                    }
                    else
                        requestHandler(this, e);
                }
                catch (Exception ex)
                {
                    // Wraps handler failures, naming the Request event in the message.
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Request event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Compare-and-swap accessors over requestHandler.
        /// </summary>
        [Description("Fired when a client sends a request to the component.")]
        public event OnRequestHandler OnRequest
        {
            add
            {
                OnRequestHandler old;
                OnRequestHandler tick;

                do
                {
                    old = requestHandler;
                    tick = (OnRequestHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref requestHandler, tick, old) != (object)old);
            }
            remove
            {
                OnRequestHandler old;
                OnRequestHandler tick;

                do
                {
                    old = requestHandler;
                    tick = (OnRequestHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref requestHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnRequestHandler(object sender, QbconnectorRequestEventArgs e);


        /// <summary>
        /// Raises OnResponse with the response text sent to the client and the user index. Nothing
        /// is returned to the caller.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireResponse(string connectionId, int userIndex, string response)
        {
            if (responseHandler != null)
            {
                QbconnectorResponseEventArgs e = new QbconnectorResponseEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._UserIndex = userIndex;
                e._Response = response;
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(responseHandler, e);
                    }
                    else
                        responseHandler(this, e);
                }
                catch (Exception ex)
                {
                    // Wraps handler failures, naming the Response event in the message.
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Response event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Compare-and-swap accessors over responseHandler.
        /// </summary>
        [Description("Fired when the component sends a response to the client.")]
        public event OnResponseHandler OnResponse
        {
            add
            {
                OnResponseHandler old;
                OnResponseHandler tick;

                do
                {
                    old = responseHandler;
                    tick = (OnResponseHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref responseHandler, tick, old) != (object)old);
            }
            remove
            {
                OnResponseHandler old;
                OnResponseHandler tick;

                do
                {
                    old = responseHandler;
                    tick = (OnResponseHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref responseHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnResponseHandler(object sender, QbconnectorResponseEventArgs e);


        /// <summary>
        /// Raises OnSSLClientAuthentication with the client certificate's encoded bytes, subject,
        /// issuer and status. accept is the same one-element in/out flag used by FireAuthorization.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireSSLClientAuthentication(string connectionId, byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
        {
            if (sslClientAuthenticationHandler != null)
            {
                QbconnectorSSLClientAuthenticationEventArgs e = new QbconnectorSSLClientAuthenticationEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                // Only the array reference is stored, so the args and the caller share the same
                // byte array, and any change a handler makes to its elements is visible to the
                // caller.
                e._CertEncodedB = certEncoded;
                e._CertSubject = certSubject;
                e._CertIssuer = certIssuer;
                e._Status = status;
                e._Accept = accept[0];
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(sslClientAuthenticationHandler, e);
                    }
                    else
                        sslClientAuthenticationHandler(this, e);
                }
                catch (Exception ex)
                {
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLClientAuthentication event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
                // The handlers' final Accept value returns to the caller even after a handler
                // exception.
                accept[0] = e._Accept;
            }
        }

        /// <summary>
        /// Compare-and-swap accessors over sslClientAuthenticationHandler.
        /// </summary>
        [Description("This event is fired when the client presents its credentials to the server.")]
        public event OnSSLClientAuthenticationHandler OnSSLClientAuthentication
        {
            add
            {
                OnSSLClientAuthenticationHandler old;
                OnSSLClientAuthenticationHandler tick;

                do
                {
                    old = sslClientAuthenticationHandler;
                    tick = (OnSSLClientAuthenticationHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref sslClientAuthenticationHandler, tick, old) != (object)old);
            }
            remove
            {
                OnSSLClientAuthenticationHandler old;
                OnSSLClientAuthenticationHandler tick;

                do
                {
                    old = sslClientAuthenticationHandler;
                    tick = (OnSSLClientAuthenticationHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref sslClientAuthenticationHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnSSLClientAuthenticationHandler(object sender, QbconnectorSSLClientAuthenticationEventArgs e);


        /// <summary>
        /// Raises OnSSLConnectionRequest. Each of certStoreType, certStore, certPassword and
        /// certSubject is a one-element in/out array: element 0 seeds the matching args property,
        /// which handlers may overwrite to pick the certificate for this connection.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireSSLConnectionRequest(string connectionId, string supportedCipherSuites, string supportedSignatureAlgs, int[] certStoreType, string[] certStore, string[] certPassword, string[] certSubject)
        {
            if (sslConnectionRequestHandler != null)
            {
                QbconnectorSSLConnectionRequestEventArgs e = new QbconnectorSSLConnectionRequestEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._SupportedCipherSuites = supportedCipherSuites;
                e._SupportedSignatureAlgs = supportedSignatureAlgs;
                // All four arrays must have at least one element, or this block throws before any
                // handler runs.
                e._CertStoreType = certStoreType[0];
                e._CertStore = certStore[0];
                e._CertPassword = certPassword[0];
                e._CertSubject = certSubject[0];
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(sslConnectionRequestHandler, e);
                    }
                    else
                        sslConnectionRequestHandler(this, e);
                }
                catch (Exception ex)
                {
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLConnectionRequest event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
                // All four values are copied back after the try/catch, so whatever a handler set
                // before failing is still returned to the caller.
                certStoreType[0] = e._CertStoreType;
                certStore[0] = e._CertStore;
                certPassword[0] = e._CertPassword;
                certSubject[0] = e._CertSubject;
            }
        }

        /// <summary>
        /// Compare-and-swap accessors over sslConnectionRequestHandler.
        /// </summary>
        [Description("This event fires when a Secure Sockets Layer (SSL) connection is requested.")]
        public event OnSSLConnectionRequestHandler OnSSLConnectionRequest
        {
            add
            {
                OnSSLConnectionRequestHandler old;
                OnSSLConnectionRequestHandler tick;

                do
                {
                    old = sslConnectionRequestHandler;
                    tick = (OnSSLConnectionRequestHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref sslConnectionRequestHandler, tick, old) != (object)old);
            }
            remove
            {
                OnSSLConnectionRequestHandler old;
                OnSSLConnectionRequestHandler tick;

                do
                {
                    old = sslConnectionRequestHandler;
                    tick = (OnSSLConnectionRequestHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref sslConnectionRequestHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnSSLConnectionRequestHandler(object sender, QbconnectorSSLConnectionRequestEventArgs e);


        /// <summary>
        /// Raises OnSSLStatus with a progress message for one connection's secure session.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireSSLStatus(string connectionId, string message)
        {
            if (sslStatusHandler != null)
            {
                QbconnectorSSLStatusEventArgs e = new QbconnectorSSLStatusEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._Message = message;
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        // Marshalled through the InvokeThrough context when one is set and is not
                        // the current context.
                        InvokeEvent(sslStatusHandler, e);
                    }
                    else
                        sslStatusHandler(this, e);
                }
                catch (Exception ex)
                {
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Compare-and-swap accessors over sslStatusHandler.
        /// </summary>
        [Description("This event is fired to show the progress of the secure connection.")]
        public event OnSSLStatusHandler OnSSLStatus
        {
            add
            {
                OnSSLStatusHandler old;
                OnSSLStatusHandler tick;

                do
                {
                    old = sslStatusHandler;
                    tick = (OnSSLStatusHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref sslStatusHandler, tick, old) != (object)old);
            }
            remove
            {
                OnSSLStatusHandler old;
                OnSSLStatusHandler tick;

                do
                {
                    old = sslStatusHandler;
                    tick = (OnSSLStatusHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref sslStatusHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnSSLStatusHandler(object sender, QbconnectorSSLStatusEventArgs e);


        /// <summary>
        /// Raises OnStatus with a status message for one connection. The class's DefaultEvent
        /// attribute points the designer at this event.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireStatus(string connectionId, string message)
        {
            if (statusHandler != null)
            {
                QbconnectorStatusEventArgs e = new QbconnectorStatusEventArgs();
                e.Charset = obj.GetCharset();
                e._ConnectionId = connectionId;
                e._Message = message;
                try
                {
                    if (invoker != null & !(invoker == SynchronizationContext.Current))
                    {
                        InvokeEvent(statusHandler, e);
                    }
                    else
                        statusHandler(this, e);
                }
                catch (Exception ex)
                {
                    // Wraps handler failures, naming the Status event in the message.
                    QuickBooksInterop.EngineException qbconnectorErr = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
                    ReportEventError(qbconnectorErr);
                    obj.RaiseError(qbconnectorErr);
                }
            }
        }

        /// <summary>
        /// Compare-and-swap accessors over statusHandler.
        /// </summary>
        [Description("Shows the status of the server as clients connect and transactions are made.")]
        public event OnStatusHandler OnStatus
        {
            add
            {
                OnStatusHandler old;
                OnStatusHandler tick;

                do
                {
                    old = statusHandler;
                    tick = (OnStatusHandler)System.Delegate.Combine(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref statusHandler, tick, old) != (object)old);
            }
            remove
            {
                OnStatusHandler old;
                OnStatusHandler tick;

                do
                {
                    old = statusHandler;
                    tick = (OnStatusHandler)System.Delegate.Remove(old, value);
                }
                while ((object)Interlocked.CompareExchange(ref statusHandler, tick, old) != (object)old);
            }
        }

        public delegate void OnStatusHandler(object sender, QbconnectorStatusEventArgs e);


        /// <summary>
        /// Forwards a wrapped handler failure to OnError subscribers, using its code and
        /// description. Charset and ConnectionId stay at their default null.
        /// </summary>
        private void ReportEventError(QuickBooksInterop.EngineException ce)
        {
            if (errorHandler != null)
            {
                QbconnectorErrorEventArgs e = new QbconnectorErrorEventArgs();
                e._ErrorCode = ce.GetCode();
                e._Description = ce.GetDescription();
                // Called directly on the current thread, not through InvokeThrough and not inside
                // a try. An exception from an Error handler here leaves the calling Fire method's
                // catch block before obj.RaiseError is reached.
                errorHandler(this, e);
            }
        }
    }
}
namespace IxraRa.ZenviRio
{
    using IxraRa.ZenviRio;
    using System;
    using System.Threading;
    using System.Net;
    using System.ComponentModel;
    using System.Security.Permissions;
    using QuickBooksInterop;
    
    public partial class Qbconnector : System.ComponentModel.Component, QuickBooksInterop.IConnectorListener, QuickBooksInterop.IComponentHost
    {
        /// <summary>
        /// Returns httpCtx when it is set, otherwise GetHttpContextBase(), and any exception is
        /// turned into null. With httpCtx null and GetHttpContextBase returning null, the result is
        /// null, which sends the constructor into its first licensing branch.
        /// </summary>
        private static object GetHttpContext()
        {
            try
            {
                return httpCtx ?? GetHttpContextBase();
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Returns null in this code.
        /// </summary>
        private static object GetHttpContextBase()
        {
            return null;
        }
        
        /// <summary>
        /// Chains to the main constructor with no container and no runtime key, so licensing goes
        /// through LicenseManager.
        /// </summary>
        public Qbconnector()
         : this(null, null)
        {
        }
        
        /// <summary>
        /// Chains with an explicit runtime key, which the main constructor validates at once
        /// through RTKCheck.
        /// </summary>
        public Qbconnector(string rtk)
         : this(null, rtk)
        {
        }
        
        /// <summary>
        /// Chains with a container and no key, for designer-created instances.
        /// </summary>
        public Qbconnector(System.ComponentModel.IContainer container)
         : this(container, null)
        {
        }
        
        /// <summary>
        /// Per-instance flag that lets RTKCheck validate only once. It stays false until a
        /// validation call returns without throwing.
        /// </summary>
        private bool rtk_pass = false;
        
        /// <summary>
        /// Main constructor. The order is fixed: join the container, build and configure the
        /// engine, then settle licensing.
        /// </summary>
        public Qbconnector(System.ComponentModel.IContainer container, string rtk)
        {
            // Registers with the container so that disposing the container also disposes this
            // component.
            if (container != null)
                container.Add(this);
            // Any EngineException during engine setup is discarded and construction continues. If
            // the QuickBooksServer constructor itself throws, obj stays null, which MyDispose
            // allows for.
            try
            {
                // The lock object is created first because the same instance goes to the engine
                // and is later locked by InvokeEvent.
                syncObj = new object();
                obj = new QuickBooksInterop.QuickBooksServer(this, syncObj);
                obj.SetProductCode("ZenviRio");
                obj.SetBuildNumber("8741");
                // These starting values match the DefaultValue attributes on LocalPort (2080),
                // Timeout (30) and SSLAuthenticateClients (false). The designer skips serializing
                // a property whose value equals its DefaultValue, so change both places together.
                obj.SetLocalPort(2080);
                obj.SetSSLAuthenticateClients(false);
                obj.SetSSLProvider(0);
                obj.SetTimeout(30);
            }
            catch (QuickBooksInterop.EngineException)
            {
            }
            // With an explicit key, the key is stored and checked immediately; a validation
            // exception propagates out of the constructor.
            if (rtk != null)
            {
                this.rtk = rtk;
                RTKCheck();
            }
            else
            {
                // Uses plain .NET licensing when there is no HTTP context or the component is not
                // in runtime mode. Validate throws LicenseException when no valid license is
                // found, which fails construction. The returned License is kept in lob so that
                // MyDispose can release it.
                if (GetHttpContext() == null || System.ComponentModel.LicenseManager.CurrentContext.UsageMode != System.ComponentModel.LicenseUsageMode.Runtime)
                {
                    lob = System.ComponentModel.LicenseManager.Validate(typeof(Qbconnector), this);
                }
                else
                {
                    // Locking on typeof(LicenseManager) makes threads that swap the process-wide
                    // license context run this block one at a time.
                    lock (typeof(LicenseManager))
                    {
                        // The original context is saved so that the finally block can put it back.
                        System.ComponentModel.LicenseContext lcOrig = System.ComponentModel.LicenseManager.CurrentContext;
                        try
                        {
                            // The runtime context is installed and then locked with
                            // licenseManagerLock, so other code cannot replace CurrentContext
                            // during Validate. The License returned here is discarded, and the
                            // empty catch lets construction continue even if validation fails.
                            System.ComponentModel.LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
                            System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);
                            System.ComponentModel.LicenseManager.Validate(typeof(Qbconnector), this);
                        }
                        catch (System.Exception)
                        {
                        }
                        finally
                        {
                            // UnlockContext must run before CurrentContext is restored, because
                            // assigning CurrentContext while it is locked throws
                            // InvalidOperationException.
                            System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
                            System.ComponentModel.LicenseManager.CurrentContext = lcOrig;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Shared key for LockContext and UnlockContext. The same object must be passed to both
        /// calls, which a single static instance ensures.
        /// </summary>
        private static readonly object licenseManagerLock = new object();
        /// <summary>
        /// Read by GetHttpContext. This code assigns it no value other than null.
        /// </summary>
        private static object httpCtx = null;
    }
}

namespace IxraRa.ZenviRio
{
    using System;
    using System.ComponentModel;
    using System.Threading;

    public partial class Qbconnector : QuickBooksInterop.IConnectorListener, QuickBooksInterop.IComponentHost
    {
        /// <summary>
        /// The engine that every property, method and the Fire callbacks are tied to. It is created
        /// in the constructor and disposed in MyDispose.
        /// </summary>
        private QuickBooksInterop.QuickBooksServer obj;
        /// <summary>
        /// Lock shared between the engine and InvokeEvent, so marshalled events are serialized
        /// against engine work that takes the same lock.
        /// </summary>
        private object syncObj;
        /// <summary>
        /// Runtime key from the constructor or the RuntimeLicense setter. RTKCheck and Config read
        /// it.
        /// </summary>
        private string rtk;
        /// <summary>
        /// License from LicenseManager.Validate. It is null on the key-based and runtime-context
        /// paths.
        /// </summary>
        private System.ComponentModel.License lob;

        /// <summary>
        /// Subscriber lists for the twelve events. They are written only by the compare-and-swap
        /// accessors and read by the Fire methods, and null means no subscribers.
        /// </summary>
        private OnAuthorizationHandler authorizationHandler;
        private OnConnectedHandler connectedHandler;
        private OnConnectionRequestHandler connectionRequestHandler;
        private OnDisconnectedHandler disconnectedHandler;
        private OnErrorHandler errorHandler;
        private OnHeaderHandler headerHandler;
        private OnRequestHandler requestHandler;
        private OnResponseHandler responseHandler;
        private OnSSLClientAuthenticationHandler sslClientAuthenticationHandler;
        private OnSSLConnectionRequestHandler sslConnectionRequestHandler;
        private OnSSLStatusHandler sslStatusHandler;
        private OnStatusHandler statusHandler;
        /// <summary>
        /// Target context for marshalling events, set through InvokeThrough. Null means handlers
        /// run on whichever thread calls a Fire method.
        /// </summary>
        private SynchronizationContext invoker;

        /// <summary>
        /// The getter returns a fixed string, and the setter discards whatever is assigned.
        /// </summary>
        [ParenthesizePropertyName(true)]
        [Editor("IxraRa.ZenviRio.AboutQbconnectorTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DefaultValue("QuickBooks Integrator 2022 - www.componentvendor.example")]
        [Description("Information about the component. Click to visit the product web page.")]
        public string About
        {
            get
            {
                return "QuickBooks Integrator 2022 [Build 8741]";
            }
            set
            {
            }
        }


        /// <summary>
        /// Returns the stored key, or derives one on first read and caches it. It is hidden from
        /// the property grid but serialized by the designer.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Browsable(false)]
        [Category("QBConnector")]
        [DefaultValue("")]
        [Description("Runtime license key (derived automatically from the development license).")]
        public string RuntimeLicense
        {
            get
            {
                // A non-empty stored key is returned as is, without calling the license helper.
                if (rtk != null && rtk.Length > 0)
                {
                    return rtk;
                }
                else
                {
                    try
                    {
                        Int32 licenseCode = 0;
                        // The derived key is cached in rtk for later reads and for RTKCheck.
                        // licenseCode is filled by reference and then ignored.
                        rtk = QuickBooksInterop.LicenseHelper.DeployLicense(14, typeof(Qbconnector), ref licenseCode);
                    }
                    catch (System.Exception)
                    {
                    }
                    // A failed derivation is swallowed, and readers get an empty string rather
                    // than null.
                    return (rtk != null) ? rtk : "";
                }
            }
            set
            {
                // Null or empty assignments leave the current key in place.
                if (value != null && value.Length > 0)
                {
                    rtk = value;
                }
                // "-" clears the key. It first passes the non-empty check and is stored, then this
                // line sets rtk to null, so the next read derives a key again.
                if (value == "-")
                    rtk = null;
            }
        }

        /// <summary>
        /// Validates rtk once per instance. ValidateRuntimeLicense throws on failure, so rtk_pass
        /// stays false and the next guarded call validates again.
        /// </summary>
        private void RTKCheck()
        {
            if (!rtk_pass)
            {
                QuickBooksInterop.LicenseHelper.ValidateRuntimeLicense(14, typeof(Qbconnector), rtk);
                // Set only after validation returns, so a failed check is never remembered as a
                // pass.
                rtk_pass = true;
            }
        }

        /// <summary>
        /// Both directions go straight to the engine's own sync-root accessors.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Description("Gets or sets an object that can be used to synchronize access to this component.")]
        public object SyncRoot
        {
            get
            {
                return obj.GetSyncRoot();
            }
            set
            {
                obj.SetSyncRoot(value);
            }
        }

        /// <summary>
        /// MyDispose runs inside try so that base.Dispose, which removes the component from its
        /// container, still runs if engine disposal throws.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            try
            {
                MyDispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Releases the license and the engine. It runs for both disposing values.
        /// </summary>
        private void MyDispose()
        {
            // lob is nulled after disposal, so a second Dispose call does not dispose the license
            // again.
            if (lob != null)
            {
                lob.Dispose();
                lob = null;
            }
            if (obj != null)
                obj.Dispose();
        }
    }
}

namespace IxraRa.ZenviRio
{
    using QuickBooksInterop;
    using System;
    using System.Threading;
    using System.Net;
    using System.ComponentModel;
    using System.Security.Permissions;

    public partial class Qbconnector : System.ComponentModel.Component
    {
        /// <summary>
        /// Any SynchronizationContext can be assigned. When set, events raised from another context
        /// are posted to it and the raising thread waits for them to finish.
        /// </summary>
        [DefaultValue(null)]
        [Browsable(true)]
        [Description("If set to a valid Control, all event calls are synchronized through it.")]
        public SynchronizationContext InvokeThrough
        {
            get
            {
                return this.invoker;
            }
            set
            {
                this.invoker = value;
            }
        }

        /// <summary>
        /// Runs the delegate on the invoker context and blocks the calling thread until the
        /// delegate has run, so out-values in the args are complete when the Fire method reads them
        /// back.
        /// </summary>
        private void InvokeEvent(Delegate onEventDelegate, object onEventArgs)
        {
            // Holding syncObj makes two engine threads raising events at once wait for each other,
            // so marshalled handlers run one event at a time.
            lock (syncObj)
            {
                // Both locals are captured by the posted lambda, which is how the result and any
                // failure travel back to this thread.
                bool finished = false;
                Exception handlerError = null;

                // Post is asynchronous and returns at once. The null argument is the unused state
                // object.
                invoker.Post(delegate
                {
                    // DynamicInvoke wraps handler exceptions in TargetInvocationException, so the
                    // catch keeps the inner exception. The Fire method's wrapped message then
                    // carries the handler's own message.
                    try
                    {
                        // DynamicInvoke calls each handler in the delegate's invocation list in
                        // turn. If a handler throws, the exception is rethrown here after the
                        // wait, so the Fire method's catch sees it.
                        onEventDelegate.DynamicInvoke(this, onEventArgs);
                    }
                    catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
                    finally
                    {
                        // Set in finally, so the wait loop ends whether the handler returned or
                        // threw.
                        finished = true;
                    }
                }, null);
    
                // Polls the flag in 10 ms steps until the posted work has run on the target
                // context.
                while (!finished)
                {
                    QuickBooksInterop.ThreadWaiter.SleepWithoutMessageDispatch(syncObj, 10);
                }
                // Rethrown on the raising thread, where the Fire method's catch wraps it as an
                // EngineException.
                if (handlerError != null) throw handlerError;
            }

        }
    }
}

namespace IxraRa.ZenviRio
{
    using QuickBooksInterop;
    using System;
    using System.Threading;
    using System.Net;
    using System.ComponentModel;
    using System.Security.Permissions;
    
    public partial class Qbconnector : QuickBooksInterop.IConnectorListener, QuickBooksInterop.IComponentHost
    {
        /// <summary>
        /// Each read builds a new AuthorizedUserList over obj.GetSessions(). There is no setter;
        /// users are added through AddUser.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Browsable(true)]
        [Category("QBConnector")]
        [Description("A list of clients allowed to connect to the server.")]
        public AuthorizedUserList AuthorizedUsers
        {
            get
            {
                try
                {
                    return new AuthorizedUserList(obj.GetSessions() , false);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    // Every public member converts engine exceptions to ZenviRioQbconnectorException,
                    // so callers only need to catch that type.
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// Get-only. It reports the engine's current connection state.
        /// </summary>
        [ReadOnly(true)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Category("QBConnector")]
        [Description("Opens or closes a persistent connection to QuickBooks.")]
        [DefaultValue(false)]
        public bool ConnectedToQB
        {
            get
            {
                try
                {
                    return obj.IsConnected();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// Forwards to the engine and is hidden from the designer, so it is not serialized.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DefaultValue(false)]
        [Category("QBConnector")]
        [Description("Indicates whether server starts in SSL-mode.")]
        public bool EnableSSL
        {
            get
            {
                try
                {
                    return obj.IsSSLEnabled();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                try
                {
                    obj.SetSSLEnabled(value);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// The setter runs RTKCheck outside the try, so a license failure surfaces unwrapped, and
        /// the engine call follows only after a pass. The getter does not check the license.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DefaultValue(false)]
        [Category("QBConnector")]
        [Description("If set to True, the component accepts incoming connections on LocalPort.")]
        public bool Listening
        {
            get
            {
                try
                {
                    return obj.IsListening();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                RTKCheck();
                try
                {
                    obj.SetListening(value);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// Shown in the property grid but never serialized, because of the Hidden serialization
        /// setting.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DefaultValue("")]
        [Category("QBConnector")]
        [Description("The name of the local host or user-assigned IP interface through which connections are initiated or accepted.")]
        public string LocalHost
        {
            get
            {
                try
                {
                    return obj.GetLocalHost();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                try
                {
                    obj.SetLocalHost(value);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// Its default of 2080 is the value the constructor sets on the engine.
        /// </summary>
        [Category("QBConnector")]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [DefaultValue(2080)]
        [Description("The TCP port in the local host where the component listens.")]
        public int LocalPort
        {
            get
            {
                try
                {
                    return obj.GetLocalPort();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                try
                {
                    // Validated by the engine, not here. A failure comes back as
                    // ZenviRioQbconnectorException.
                    obj.SetLocalPort(value);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// Forwarded to the engine. Its default of false matches the constructor's setting.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [DefaultValue(false)]
        [Category("QBConnector")]
        [Description("If set to True, the server asks the client(s) for a certificate.")]
        public bool SSLAuthenticateClients
        {
            get
            {
                try
                {
                    return obj.GetSSLAuthenticateClients();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                try
                {
                    obj.SetSSLAuthenticateClients(value);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// The getter wraps the engine's CertificateData in a new Certificate on each read, and
        /// returns null when the engine has none. The setter unwraps the value, and assigning null
        /// clears the engine's certificate.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor("IxraRa.ZenviRio.CertificateUITypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [Browsable(true)]
        [Category("QBConnector")]
        [Description("The certificate to be used during SSL negotiation.")]
        public Certificate SSLCert
        {
            get
            {
                try
                {
                    QuickBooksInterop.CertificateData innerCert = obj.GetSSLCert();
                    return (innerCert != null) ? new Certificate(innerCert) : null;
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                try
                {
                    obj.SetSSLCert(value != null ? value.Unwrap() : null);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }
        /// <summary>
        /// Designer convention method: SSLCert is serialized only when a certificate is set. It
        /// goes through the getter, so engine errors surface here as ZenviRioQbconnectorException.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        private bool ShouldSerializeSSLCert()
        {
            return this.SSLCert != null;
        }

        /// <summary>
        /// Cast to Int32 and back with no range check, so an undefined enum value reaches the
        /// engine as its integer. The constructor sets the engine to 0.
        /// </summary>
        [Category("QBConnector")]
        [Browsable(true)]
        [DefaultValue(IxraRa.ZenviRio.QbconnectorSSLProviders.sslpAutomatic)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Description("This specifies the SSL/TLS implementation to use.")]
        public IxraRa.ZenviRio.QbconnectorSSLProviders SSLProvider
        {
            get
            {
                try
                {
                    return (IxraRa.ZenviRio.QbconnectorSSLProviders)obj.GetSSLProvider();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                try
                {
                    obj.SetSSLProvider((Int32)value);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// The getter reads GetConnectionTimeout and the setter writes SetTimeout. The default of
        /// 30 matches the constructor.
        /// </summary>
        [Category("QBConnector")]
        [DefaultValue(30)]
        [Description("An initial timeout value to be used by incoming connections.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(true)]
        public int Timeout
        {
            get
            {
                try
                {
                    return obj.GetConnectionTimeout();
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
            set
            {
                try
                {
                    obj.SetTimeout(value);
                }
                catch (QuickBooksInterop.EngineException ex)
                {
                    throw new ZenviRioQbconnectorException(ex);
                }
            }
        }

        /// <summary>
        /// Checks the license first, then passes the user name, password, connection string and
        /// authMode to the engine unchanged. A license failure is not wrapped, because RTKCheck
        /// runs outside the try.
        /// </summary>
        public void AddUser(string user, string password, string QBConnectionString, int authMode)
        {
            RTKCheck();
            try
            {
                obj.AddConnection(user, password, QBConnectionString, authMode);
            }
            catch (QuickBooksInterop.EngineException ex)
            {
                throw new ZenviRioQbconnectorException(ex);
            }
        }

        /// <summary>
        /// Answers a few fixed keys locally, treats FIPS settings specially, then checks the
        /// license and passes the string to the engine.
        /// </summary>
        public string Config(string configurationString)
        {
            // These keys match exactly and case-sensitively, and they return before RTKCheck, so
            // they work even before the license has been validated.
            if (configurationString == "NodeID")
                return QuickBooksInterop.NodeIdentity.GetNodeId();
            if (configurationString == "BuildInfo")
                return "22.0.8741";
            if (configurationString == "MajorVersion")
                return "22";
            if (configurationString == "LicenseInfo")
                return QuickBooksInterop.LicenseHelper.EnumerateLicenses(14, typeof(Qbconnector), rtk, "");
            // A null string skips every local branch, because each comparison above is false, and
            // goes through RTKCheck to the engine.
            if (configurationString != null)
            {
                string trimmedConfig = configurationString.TrimStart();
                // Example: " usefipscompliantapi=true" trimmed starts with the name, ignoring
                // case, and '=' is at index 20 of the untrimmed string, so SetFIPSMode runs. A
                // bare "UseFIPSCompliantAPI" has no '=' and skips it. Either way the string still
                // reaches the engine.
                if (trimmedConfig.StartsWith("UseFIPSCompliantAPI", System.StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=' ) > 0)
                {
                    QuickBooksInterop.LicenseHelper.SetFIPSMode(rtk);
                }
            }
            // Every other setting requires the runtime license. This check runs after the FIPS
            // step and before the engine call.
            RTKCheck();
            try
            {
                return obj.Config(configurationString);
            }
            catch (QuickBooksInterop.EngineException ex)
            {
                throw new ZenviRioQbconnectorException(ex);
            }
        }

        /// <summary>
        /// Checks the license and then lets the engine process pending work. Engine errors are
        /// wrapped.
        /// </summary>
        public void DoEvents()
        {
            RTKCheck();
            try
            {
                obj.DoEvents();
            }
            catch (QuickBooksInterop.EngineException ex)
            {
                throw new ZenviRioQbconnectorException(ex);
            }
        }

        /// <summary>
        /// Checks the license and then resets the engine's connection.
        /// </summary>
        public void Reset()
        {
            RTKCheck();
            try
            {
                obj.ResetConnection();
            }
            catch (QuickBooksInterop.EngineException ex)
            {
                throw new ZenviRioQbconnectorException(ex);
            }
        }

        /// <summary>
        /// Checks the license and then shuts the engine's server down.
        /// </summary>
        public void Shutdown()
        {
            RTKCheck();
            try
            {
                obj.ShutdownServer();
            }
            catch (QuickBooksInterop.EngineException ex)
            {
                throw new ZenviRioQbconnectorException(ex);
            }
        }


    }
}
