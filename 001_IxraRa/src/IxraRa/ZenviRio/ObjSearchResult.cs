/*
 * Wraps an interop name triple as a read-only search result whose three getters forward to the
 * engine's primary, secondary and tertiary values and convert EngineException into
 * ZenviRioException. There are no setters, and Clone asks the engine object to clone before
 * wrapping the copy.
 */
namespace IxraRa.ZenviRio {
    using System;
    using System.ComponentModel;
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ObjSearchResult :
        System.ICloneable,
        System.IDisposable, QuickBooksInterop.IDescriptiveProps {
        /// <summary>
        /// Holds the engine triple until Dispose sets the field to null; after that, every getter
        /// throws NullReferenceException.
        /// </summary>
        private QuickBooksInterop.NameTriple obj = null;
        public ObjSearchResult() {
            obj = new QuickBooksInterop.NameTriple();
        }
        internal ObjSearchResult(QuickBooksInterop.NameTriple obj) {
            this.obj = obj;
        }
        internal QuickBooksInterop.NameTriple Unwrap() {
            return obj;
        }
        [DefaultValue("")]
        public System.String Aggregate {
            get {
                try {
                    // Aggregate reads the tertiary value, ResultId the primary and ResultName the
                    // secondary.
                    return obj.GetTertiary();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String ResultId {
            get {
                try {
                    return obj.GetPrimary();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        [DefaultValue("")]
        public System.String ResultName {
            get {
                try {
                    return obj.GetSecondary();
                }
                catch (QuickBooksInterop.EngineException x) {
                    throw new ZenviRioException(x);
                }
            }
        }
        /// <summary>
        /// The casts through object let the IDisposable test and call compile whatever the engine
        /// type declares. Clearing the field makes a second Dispose call do nothing.
        /// </summary>
        public void Dispose() {
            if ((obj != null)
                        && ((object)obj is System.IDisposable)) {
                ((System.IDisposable)(object)obj).Dispose();
            }
            obj = null;
        }
        /// <summary>
        /// Wraps the engine's Clone result cast back to NameTriple. After Dispose this throws
        /// NullReferenceException.
        /// </summary>
        public System.Object Clone() {
            return new IxraRa.ZenviRio.ObjSearchResult(((global::QuickBooksInterop.NameTriple)obj.Clone()));
        }
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public string[] GetDescriptiveProps() {
            // When the engine lacks IDescriptiveProps, returns an empty array rather than null.
            return (((object)obj is QuickBooksInterop.IDescriptiveProps) ?
                ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetDescriptiveProps() :
                new string[] { });
        }
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public bool GetShouldSerialize() {
            // Returns false when the engine lacks IDescriptiveProps, which includes after Dispose.
            return (((object)obj is QuickBooksInterop.IDescriptiveProps) ?
                ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetShouldSerialize() :
                false);
        }
    }
}
