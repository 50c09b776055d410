/*
 * Implements an include element. The constructor checks its attributes, and when a language is set
 * the element does nothing at run time. Otherwise Bs wraps each run with the runtime's enter,
 * error and leave notifications. J evaluates the file expression, loads the target through
 * LoadDocument and runs it while its Ap value sits on a depth-limited stack. LoadDocument resolves
 * the path, tries several loaders in turn and keeps the result in the per-instance cache, which M
 * also uses for raw file text.
 */
using System;
using System.Security;

namespace rno220L
{
internal sealed class CRj : CjE
    {
        private CwL node;
        private CKR fileExpression;
        /// <summary>
        /// Computed once from the node by the static descriptor T; BK returns it and every error
        /// built here carries it.
        /// </summary>
        private string location = null;
        /// <summary>
        /// Shared by LoadDocument, which stores documents under the unresolved path, and M, which
        /// stores file text under the combined path.
        /// </summary>
        private CBu cache = new CBu();

        private string language = null;
        private string basePath = null;

        public CRj(CwL wL)
        {
            this.node = wL;
            this.location =  T.x(wL);

            this.basePath = this.node.cag.bzz;

            CdZ attributes = this.node.cad.f();
            bool resolveLocal = false;
            // Names starting with file or document match in any case, but resolvelocal and
            // language match only in lower case. Any other name throws.
            while (attributes.Az())
            {
                Cwg cwg = (Cwg) attributes.AK() ;
                string name = cwg.a() ;
                string value = cwg.L() ;
            
                if ( name.ToLower().StartsWith("file") || name.ToLower().StartsWith("document") )
                {
                    this.fileExpression = new CKR( value , this.node) ;    
                 }
                else if (name.StartsWith("resolvelocal"))
                {
                    if (value.ToLower().Equals("true"))
                    {
                        resolveLocal = true ;
                    }
                }
                else if ( name.StartsWith("language") )
                {
                    this.language = value ;
                    continue ;
                }
                else
                {
                    throw new CjN(this.BK(), "Unknown attribute " + name + ".", this.node) ;
                }
            }

            // A language include is skipped at run time, yet it must still name a file; an
            // expression whose text is empty counts as missing.
            if (language != null && (fileExpression == null || fileExpression.ToString().Equals("") ) )
            {
                throw new CjN( this.BK(), "The file to be included must be specified when language is set." , this.node);
            }
            // With resolvelocal set to true, the document is loaded now, with no runtime and with
            // the base path as its second argument, and its Ap value is stored on the node. The
            // result is cached, so J reuses it when the evaluated path has the same text.
            if (resolveLocal && language == null && fileExpression != null )
            {
                CKV recordDocument = LoadDocument(null, fileExpression.ToString(), true);
                if (recordDocument != null)
                {
                    wL.d().c = recordDocument.Ap();
                }
            }
        }

        public void Bs(CRP cRP)
        {
            if (language != null)
            {
                return;
            }

            // Order matters: position, enter notification, run, and for EL errors only an error
            // notification and a rethrow. The leave notification sits in finally, so it runs on
            // every exit.
            cRP.xu(this.node.x);
            cRP.L((CjE) this);
            try
            {
                CRj.J(this, cRP) ;
            }
            catch (EL error)
            {
                cRP.r((CjE) this, error);
                throw ;
            }
            finally
            {
                cRP.G((CjE) this);
            }
        }

        public static void J(CRj include , CRP cRP)
        {
            if (include.language != null)
            {
                return;
            }

            // The expression is evaluated against the runtime, so the path can differ from run to
            // run. An empty path yields a null document, and nothing runs.
            CKV document = include.LoadDocument(cRP, include.fileExpression.i(cRP), false );
            if (document != null)
            {
                // Once more than 200 entries are on the include stack, the nesting is reported as
                // a circular reference instead of growing without limit.
                if (cRP.ccj.i.S() > 200)
                {
                    throw new CjN(include.BK(), "Unable to include file because scripts circular references.", include.node );
                }
                cRP.ccj.i.M(document.Ap() );
                try
                {
                    document.Bz(cRP);
                }
                finally
                {
                    // Popping in finally keeps the stack balanced when the included document
                    // throws.
                    cRP.ccj.i.k(  );
                }
            }
        }

        public string r()
        {
            return this.language;
        }

        public string M()
        {
            // This key combines the base path with the expression text, with no runtime and no
            // tilde handling, unlike the path resolution in LoadDocument.
            string key = Cad.C((CRP) null, this.basePath , this.fileExpression.ToString());
            if (this.cache.ContainsKey((object) key))
            {
                return  (string) this.cache.o(key);
            }
            string content ;
            try
            {

                content = Cad.b((CRP) null, key) ;

            }
            catch (EL error)
            {
                // Only EL failures are wrapped. Content is cached only after a read succeeds.
                throw  new CjN(this.BK(), "Unable to read the file specified in include." + CwB.M(error) , this.node) ;
            }
            this.cache.b(key, content);
            return content;
        }

        private CKV LoadDocument(CRP cRP, string str, bool flag)
        {
            try
            {
                string str1 = str;
                // The key is the path as given, before resolution, so later requests with the same
                // text get the first loaded document.
                string key = str;
                if (this.cache.ContainsKey((object) key))
                {
                    return (CKV) this.cache.o(key);
                }
                if (str != null && !str.Equals(""))
                {
                    string s = this.basePath ;
                    if (str.StartsWith("compiled://"))
                    {
                        str = CBK.b(str, "compiled://".Length);
                    }

                    // A path containing ~ is resolved by Cad.S, and str1 takes that result too.
                    // Otherwise the path is combined with the base path when one is set.
                    if (str.IndexOf('~') != -1)  {
                        str1 = str = Cad.S(cRP, str);
                    }
                    else if (s != null)
                    {
                        str = Cad.C(cRP, s, str);
                    }
                    string resolved = str ;
                    string str2 = Cad.v(str);
                    // The constructor's early load passes the base path here instead of the result
                    // of Cad.v.
                    if (flag)
                    {
                        str2 = s;
                    }
                    CKV record = null;
                    // Cad.a runs first only when CaT.P(1) holds. Then come Cad.Q and Cad.a again,
                    // and finally a new CKT whose a() is called, so record ends up non-null.
                    if (CaT.P(1))
                    {
                        record = Cad.a(cRP, resolved, str2);
                    }
                    if (record == null)
                    {
                        record = Cad.Q(cRP, str, this.basePath , str1);
                    }
                    if (record == null)
                    {
                        record = Cad.a(cRP, resolved, str2);
                    }
                    if (record == null)
                    {
                        CKT t = new CKT(resolved, str2);
                        t.a();
                        record = (CKV) t;
                    }

                    if ((object) record is CKT)
                    {
                        // Links the node of the new CKT and this include node to each other.
                        if (this.node != null)
                        {
                            CwL wL = ((CKT) (object) record).B ;
                            this.node.w(wL);
                            wL.L(this.node);
                        }
                    }

                    this.cache.b(key, record);
                    return record;
                }
            }
            catch (System.Exception exception)
            {
                // Every failure, including a CjN from the loaders, is wrapped again with the path
                // as changed so far.
                string str3 ;
                str3 = "Could not include file " ;
                str3 = str3 + str + ". " ;
                str3 = str3 + CwB.M(exception) ;
                throw new CjN( this.BK(), str3 , this.node);
            }
            // Reached only for a null or empty path, and this null is not cached.
            return (CKV) null;
        }

        public string BK()
        {
            return this.location;
        }

        public void BO(Caj cAj)
        {
            // Caw writers get compiled call text; any other writer gets only the location.
            if (cAj is Caw)
            {
                this.WriteCompiled((Caw) cAj);
                return;
            }
            cAj.Vn(this.BK());
        }

        private void WriteCompiled(Caw cAw)
        {
            if (this.node != null)
            {
                cAw.VV(this.node).S();
            }
            cAw.Vp("RSBIncludeKeyWord").Vp(".Exec(");
            // The arguments are the location, the file expression, the language and a literal
            // working-directory call, followed by the output of cAw.b() before the closing
            // parenthesis.
            cAw.d("RSBIncludeKeyWord", new object[] { this.BK(), this.fileExpression, this.language, "getWorkingDirectory()" }).Vp(", ");
            cAw.b().Vp(")").v();
        }

        /// <summary>
        /// Lists the element's tag names; its x method supplies each instance's location.
        /// </summary>
        internal static CPF T = new CPF( "include", "rsb:include", "api:include", "arc:include", new string[0]);
    }

}
