/*
 * Turns script text into a tree of operations, runs that tree, and defines several operation kinds
 * that the tree can contain. CKT drives a CwV builder through M: the builder calls back into CKT's
 * handler methods, which turn text runs into print operations and collect failures in a string
 * that M turns into one EL. Bz runs the resulting root with the working directory pushed on
 * context.ccq. CKL and CKX run their child operations in document order, CKi writes result rows as
 * an HTML table, CRE, CRS, CRh and CRN configure comparison conditions from attributes, and CRa
 * resolves a library path and registers it with the context.
 */
namespace rno220L {
internal sealed class CKT : CaL , CKV {
/// <summary>
/// The print operation that later text under the same parent is appended to, and the parent it
/// belongs to. Clearing it forces the next text run into a new print node.
/// </summary>
private CPg lastPrint;
/// <summary>
/// Failures collected during parsing. M resets it to "" and throws if anything was added.
/// </summary>
private string errors;
private CwL lastPrintParent;
private string scriptFile;
private CwV builder;
public CwL B = null;

public CPZ R = null;

private string workingDirectory = null;

public bool cbi = true;

private CBB textBuffer = new CBB();

private bool textPending = false;

private string scriptText = "";

private bool parserFlag = false;

/// <summary>
/// The path goes through Cad.S with no context, and the working directory is derived from the
/// result with Cad.x. A null file leaves both unset.
/// </summary>
public CKT( string file ) {
    if ( (file != null) ) {
        this.scriptFile = Cad.S( null, file );
        (workingDirectory) = Cad.x( (this.scriptFile) );
    }
    (lastPrintParent) = null;
    (lastPrint) = null;
}

/// <summary>
/// Both values are stored as given, without resolution.
/// </summary>
public CKT( string file, string directory ) {
    this.scriptFile = file;
    (workingDirectory) = directory;
    (lastPrintParent) = null;
    (lastPrint) = null;
}

private string encoding = null;

private string unusedValue1 = null;

private string unusedValue2 = null;

public CPZ Ap( ) {
    CPZ root = (R);
    return root;
}

/// <summary>
/// The push and the pop test the same field, so the directory stack stays balanced even when the
/// root throws.
/// </summary>
public void Bz( CRP context ) {
    try {
        if ( (workingDirectory) != (null) ) {
            context.ccq.M( (workingDirectory) );
        }
        if ( (R) != (null) ) {
            R.Bs( context );
        }
    } finally {
        if ( (workingDirectory) != (null) ) {
            context.ccq.k(  );
        }
    }
}

/// <summary>
/// An encoding that Cad.J accepts makes the read use CZj.t. Otherwise the read uses the named
/// encoding. No prefix or suffix is added around the text.
/// </summary>
private void ParseFile( string file ) {
    string text = null;
    if ( (Cad.J( encoding )) ) {
        (text) = Cad.P( null, file, CZj.t );
    } else {
        (text) = Cad.d( (CwN)null, file, encoding );
    }
    M( workingDirectory, file, text, null, null );
}

/// <summary>
/// Emits only the text up to the first newline and drops a '\r' just before it. With the buffer
/// "ab\r\ncd", the newline sits at 3, the '\r' moves the end to 2, and "ab" is printed. A buffer
/// with no newline is printed whole.
/// </summary>
private void FlushFirstLine( ) {
    int end = textBuffer.P( "\n" );
    string line = null;
    if ( (end != -1) ) {
        if ( (end > 0)&&(textBuffer.N( (end - 1) ) == '\r') ) {
            (end)--;
        }
        (line) = CBK.S( textBuffer, 0, end );
    } else {
        (line) = textBuffer.ToString();
    }
    AddPrint( line );
}

/// <summary>
/// Text goes into the current print node while the builder's current node stays the same. Otherwise
/// a new print child is created and remembered. With no current node, the text is dropped.
/// </summary>
private void AddPrint( string text ) {
    try {
        CwL parent = (builder.bzm);
        if ( (parent) == (null) ) {
            return;
        }
        if ( ((lastPrintParent) != (parent))||((lastPrint) == (null)) ) {
            CwL node = new CwL( parent, "http://www.melmetro.com/ns?RsbOps/v2/", "rsb:print", "rsb", "print", new CdT(  ), new CdT(  ), (- 1), (- 1), builder, builder.bzw );
            node.O.AR( text );
            CRZ.H( node );
            parent.w( node );
            lastPrintParent = parent;
            // The operation attached to the new node by CRZ.H is kept so the next call can append
            // to it directly.
            lastPrint = (CPg)(node.c);
        } else {
            lastPrint.x( text );
        }
    } catch ( EL ex ) {
        // Failures are recorded rather than thrown so that parsing continues and M can report
        // every one of them together.
        errors = errors + "Code: " + (ex.k(  )) + "\nMessage: " + CwB.M( ex ) + "\n";
    }
}

/// <summary>
/// Text is ignored while collection is off (see lT). The buffer is printed and then cleared, so it
/// only carries this chunk plus anything VB appended before it. textPending marks that text was
/// printed since the last element boundary.
/// </summary>
public void Vp( string text ) {
    if ( ((!this.collectText)||(text == null))||(text.Length == 0) ) {
        return;
    }
    textBuffer.AR( text );
    AddPrint( textBuffer.ToString() );
    textPending = true;
    textBuffer.G( 0 );
}

public void VE( string text ) {
    
}

/// <summary>
/// At this boundary, buffered text is flushed, collection resumes, the buffer resets and CRZ.H runs
/// on the builder's current node. lastPrint is dropped so that text after this point starts a new
/// print node.
/// </summary>
public void lm( string ns, string name, string qualifiedName, bool flag ) {
    if ( (textPending)&&(this.collectText) ) {
        FlushFirstLine(  );
    }
    (collectText) = true;
    textBuffer.G( 0 );
    textPending = false;
    CwL current = (builder.bzm);
    try {
        CRZ.H( current );
        if ( (lastPrint) != (null) ) {
            (lastPrint) = null;
        }
    } catch ( EL ex ) {
        // This error line uses a different format from the one AddPrint records.
        errors += ex.k(  ) + " -- " + ex.U(  ) + " -- " + CwB.M( ex ) + "\n";
    }
}

public void VV( string text ) {
    
}

public void Oz( int number, string text ) {
    
}

public void jc( string name, string[] values ) {
    
}

/// <summary>
/// The text is only buffered. It reaches the tree with the next Vp, or through FlushFirstLine at
/// the next boundary.
/// </summary>
public void VB( string text ) {
    textBuffer.AR( text );
}

/// <summary>
/// Wraps the text in "&lt;!" and "&gt;" and always adds it as a separate print node. lastPrint is
/// left unchanged.
/// </summary>
public void VA( string text ) {
    if ( ((text == null)||(text.Length == 0)) ) {
        return;
    }
    CwL parent = (builder.bzm);
    if ( (parent) != (null) ) {
        try {
            CwL node = new CwL( parent, "http://www.melmetro.com/ns?RsbOps/v2/", "rsb:print", "rsb", "print", new CdT(  ), new CdT(  ), (- 1), (- 1), builder, builder.bzw );
            node.O.AR( "<!" + text + ">" );
            CRZ.H( node );
            parent.w( node );
        } catch ( EL ex ) {
            errors = errors + "Code: " + (ex.k(  )) + "\nMessage: " + CwB.M( ex ) + "\n";
        }
        (textPending) = true;
    }
}

/// <summary>
/// Same as VA, with the text wrapped in "&lt;?" and "?&gt;".
/// </summary>
public void Vh( string text ) {
    if ( ((text == null)||(text.Length == 0)) ) {
        return;
    }
    CwL parent = (builder.bzm);
    if ( (parent) != (null) ) {
        try {
            CwL node = new CwL( parent, "http://www.melmetro.com/ns?RsbOps/v2/", "rsb:print", "rsb", "print", new CdT(  ), new CdT(  ), (- 1), (- 1), builder, builder.bzw );
            node.O.AR( "<?" + text + "?>" );
            CRZ.H( node );
            parent.w( node );
        } catch ( EL ex ) {
            errors = errors + "Code: " + (ex.k(  )) + "\nMessage: " + CwB.M( ex ) + "\n";
        }
        (textPending) = true;
    }
}

public void jl( string name, string value ) {
    
}

/// <summary>
/// After the flush, names matched by CRR.K switch text collection off, so Vp ignores text until lm
/// turns it back on.
/// </summary>
public void lT( string ns, string name, string qualifiedName, bool flag ) {
    if ( (textPending)&&(this.collectText) ) {
        FlushFirstLine(  );
    }
    if ( (CRR.K.G( name )) ) {
        (collectText) = false;
    }
    textBuffer.G( 0 );
    textPending = false;
}

public void jq( string name, string value ) {
    
}

/// <summary>
/// Any exception from the existence check counts as a missing file.
/// </summary>
public bool Q( ) {
    if ( ( ((scriptFile) == (null))||(scriptFile.Equals( "" )) ) ) {
        return false;
    }
    CqC files = new Cqu( null );
    try {
        return (files.jg( scriptFile, "" ));
    } catch ( System.Exception ) {
        
    }
    return false;
}

/// <summary>
/// Fails early with a parse error when no file name is set or the file is absent, and only then
/// reads and parses it.
/// </summary>
public void a( ) {
    if ( ( ((scriptFile) == (null))||(scriptFile.Equals( "" )) ) ) {
        throw new EL( "rsb:parse", "The script filename should be specified." );
    }
    if ( (!(Q(  ))) ) {
        throw new EL( "rsb:parse", "The file '" + scriptFile + "' does not exist." );
    }
    ParseFile( scriptFile );
}

/// <summary>
/// The order of the steps matters: the builder is set up and registered through CPF.e, errors are
/// reset, then the optional wrapper, prefix, text, suffix and closing wrapper are fed in turn. bzx
/// and bzy are recorded after the prefix and before the text. The outer catch also wraps this
/// method's own EL, so callers always get a "rsb:parse" error prefixed by the collected errors.
/// </summary>
public void M( string directory, string file, string text, string prefix, string suffix ) {
    try {
        (workingDirectory) = directory;
        (builder) = new CwV( this, this );
        builder.k( parserFlag );
        builder.M( true );
        if ( (file == null) ) {
            file = "";
        }
        builder.l = file;
        builder.bzz = directory;
        CPF.e( builder );
        errors = "";
        scriptText = text;
        // When cbi is true, the text is fed inside one enclosing script element, and the matching
        // close tag is fed at the end.
        if ( (cbi) ) {
            builder.L( "<rsb:script xmlns:rsb=\"http://www.melmetro.com/ns?RsbOps/v2/\" xmlns:RSB=\"http://www.melmetro.com/ns?RsbOps/v2/\">" );
        }
        if ( (prefix != null) ) {
            builder.L( prefix );
        }
        builder.bzx = (builder.bzw - 1);
        builder.bzy = builder.bzs;
        this.collectText = true;
        builder.L( text );
        if ( (suffix != null) ) {
            builder.L( suffix );
        }
        if ( (cbi) ) {
            builder.L( "</rsb:script>" );
        }
        // Errors recorded by the callbacks stop the parse before the root is taken.
        if ( (!(errors.Equals( "" ))) ) {
            throw new EL( "rsb:parse", "\n" + errors );
        }
        Finish(  );
        if ( ((R) == (null)) ) {
            throw new EL( "rsb:parse", "The RSBScript being parsed is not a well structured XML document." );
        }
    } catch ( System.Exception ex ) {
        throw new EL( "rsb:parse", "\n" + errors + "\n " + CwB.M( ex ) );
    }
}

/// <summary>
/// The CPZ cast throws if the root's operation has another type. M catches that and reports it as a
/// parse error.
/// </summary>
private void Finish( ) {
    builder.i( "/" );
    (B) = (builder.bzm);
    (R) = ((CPZ)(B.c));
}

private bool collectText = true;

}

/// <summary>
/// Runs each child operation in document order, skips children without an operation, reports an EL
/// to context.r before rethrowing it, and always calls context.G.
/// </summary>
internal sealed class CKL : CjE {
public void Bs( CRP context ) {
    context.xu( node.x );
    context.L( this );
    try {
        CdT children = (node.J(  ));
        CdZ items = (children.f(  ));
        while ( (items.Az(  )) ) {
            CwL child = ((CwL)(items.AK(  )));
            CjE operation = ((CjE)(child.c));
            if ( (operation) != (null) ) {
                operation.Bs( context );
            }
        }
    } catch ( EL ex ) {
        context.r( this, ex );
        throw ;
    } finally {
        context.G( this );
    }
}

public string BK( ) {
    string name = (tagName);
    return name;
}

public void BO( Caj writer ) {
    if ( ((writer) is Caw) ) {
        WriteCode( ((Caw)(writer)) );
    } else {
        writer.Vn( BK(  ) );
    }
}

/// <summary>
/// Writes its own tag followed by every child's code, in the same order Bs runs them.
/// </summary>
private void WriteCode( Caw writer ) {
    writer.VE( BK(  ) ).S(  );
    CdT children = (node.J(  ));
    CdZ items = (children.f(  ));
    while ( (items.Az(  )) ) {
        CwL child = ((CwL)(items.AK(  )));
        CjE operation = ((CjE)(child.c));
        if ( (operation) != (null) ) {
            operation.BO( writer );
        }
    }
}

internal static CPF N = new CPF( "finally", "rsb:finally", "api:finally", "arc:finally", (new string[]{}) );

private CwL node;

private string tagName = null;

/// <summary>
/// CRZ.H runs on the parent first. The parent's tag must then satisfy one of the four static G
/// checks, or construction fails.
/// </summary>
public CKL( CwL element ) {
    (node) = element;
    (tagName) = (N.x( element ));
    CRZ.H( node.d(  ) );
    if ( !( (Cjm.S.G( node.d().C(  ) ))||(Cdh.R.G( node.d().C(  ) ))||(CPL.K.G( node.d().C(  ) ))||(CPZ.ced.G( node.d().C(  ) )) ) ) {
        throw new CjN( this.BK(), this.BK() + " is not allowed as a child of " + node.d().b() + ".", node );
    }
}

}

/// <summary>
/// Runs children exactly as CKL does. It differs only in where it may appear and in rejecting
/// attributes.
/// </summary>
internal sealed class CKX : CjE {
public void Bs( CRP context ) {
    context.xu( node.x );
    context.L( this );
    try {
        CdT children = (node.J(  ));
        CdZ items = (children.f(  ));
        while ( (items.Az(  )) ) {
            CwL child = ((CwL)(items.AK(  )));
            CjE operation = ((CjE)(child.c));
            if ( (operation) != (null) ) {
                operation.Bs( context );
            }
        }
    } catch ( EL ex ) {
        context.r( this, ex );
        throw ;
    } finally {
        context.G( this );
    }
}

public string BK( ) {
    string name = (tagName);
    return name;
}

public void BO( Caj writer ) {
    if ( ((writer) is Caw) ) {
        WriteCode( ((Caw)(writer)) );
    } else {
        writer.Vn( BK(  ) );
    }
}

private void WriteCode( Caw writer ) {
    writer.VE( BK(  ) ).S(  );
    CdT children = (node.J(  ));
    CdZ items = (children.f(  ));
    while ( (items.Az(  )) ) {
        CwL child = ((CwL)(items.AK(  )));
        CjE operation = ((CjE)(child.c));
        if ( (operation) != (null) ) {
            operation.BO( writer );
        }
    }
}

internal static CPF n = new CPF( "first", "rsb:first", "api:first", "arc:first", (new string[]{}) );

private CwL node;

private string tagName = null;

/// <summary>
/// The parent's operation must be a Cjm or a CKd, and any attribute on this element fails
/// construction.
/// </summary>
public CKX( CwL element ) {
    (node) = element;
    (tagName) = (n.x( element ));
    CRZ.H( node.d(  ) );
    if ( !( (node.d().c is Cjm)||(node.d().c is CKd) ) ) {
        throw new CjN( this.BK(), this.BK() + " can only be within " + CPF.M( this.BK(), "call" ) + " or " + CPF.M( this.BK(), "enum" ) + ".", node );
    }
    if ( ((element.cad != null)&&(element.cad.G(  ) != 0)) ) {
        throw new CjN( this.BK(), this.BK() + " should not have any attributes.", node );
    }
}

}

internal sealed class CKi : CwO {
/// <summary>
/// Runs once, on the first row. Its candidate names come from M() when byu is set and from the row
/// otherwise, and they are sorted. A name is kept only if Cad.LY parses it, it is not an "rss"
/// column while skipRssColumns is set, and b is empty or holds the name or "*". Kept names become
/// the column list for every data row.
/// </summary>
private string BuildHeaderRow( CKE row ) {
    CBB html = new CBB();
    html.AR( "<tr>" );
    if ( (byu) ) {
        allColumns = M(  );
    } else {
        allColumns = row.gp( null, false );
    }
    if ( (allColumns.G(  ) > 0) ) {
        allColumns.Sort(  );
    }
    for ( int i = 0 ; i < allColumns.G(  ) ; i++ ) {
        string column = ((string)(allColumns.H( i )));
        CaO info = Cad.LY( column );
        if ( !( (info != null)&&((info.p == null)||(!info.p.Equals( "rss" ))||(!skipRssColumns)) ) ) {
            continue;
        }
        if ( !( (b.d(  ) <= 0)||(b.ContainsKey( info.M ))||(b.ContainsKey( "*" )) ) ) {
            continue;
        }
        columns.Add( column );
        AppendHeaderCell( html, info );
    }
    html.AR( "" );
    string result = html.ToString();
    return result;
}

/// <summary>
/// Unless G is set, the header title is looked up through hi.Mj with the column name's S value,
/// falling back to the name. The title is HTML-encoded through hi.dR.
/// </summary>
private void AppendHeaderCell( CBB html, CaO info ) {
    string title = info.M;
    if ( (!(G)) ) {
        title = hi.Mj( this.S( info.M ), title );
    }
    html.AR( "<th>" ).AR( hi.dR( title ) ).AR( "" );
}

/// <summary>
/// Cells follow the header's column order, so every row has the same columns as the first one.
/// </summary>
private string BuildDataRow( CKE row ) {
    CBB html = new CBB();
    html.AR( "<tr>" );
    for ( int i = 0 ; (columns != null)&&(i < columns.G(  )) ; i++ ) {
        string column = ((string)(columns.H( i )));
        string value = FormatValue( row, column );
        html.AR( "<td>" ).AR( hi.dR( value ) ).AR( "" );
    }
    html.AR( "" );
    string result = html.ToString();
    return result;
}

/// <summary>
/// A format is applied only when both the format and the value are non-empty.
/// </summary>
private string FormatValue( CKE row, string column ) {
    string format = d( column );
    string value = JoinValues( row.gI( column, true ) );
    if ( (!((Cad.J( format ))||(Cad.J( value )))) ) {
        value = CwO.L( value, format );
    }
    string result = value;
    return result;
}

/// <summary>
/// A stylesheet from the "_profile" row replaces the built-in style. Any error while reading it
/// falls back to the built-in style.
/// </summary>
private void WriteHead( CRP context ) {
    string stylesheet = null;
    output.AR( "" );
    output.AR( "<head>\n" + "<meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf8\" />" );
    bool useDefaultStyle = true;
    if ( (context != null) ) {
        CKE profile = context.xk( "_profile" );
        if ( (profile != null) ) {
            try {
                stylesheet = Cad.G( profile.N( "" ) );
                if ( ( (stylesheet != null) ) ) {
                    useDefaultStyle = false;
                    output.AR( "<link href=\"" + stylesheet + "\" rel=\"stylesheet\" type=\"text/css\"></link>" );
                }
            } catch ( System.Exception  ) {
                
            }
        }
    }
    if ( (useDefaultStyle) ) {
        output.AR( "<style>table, td, th { font-family:verdana, arial; font-size:.85em; padding: 3; border:1px solid gainsboro; border-collapse: collapse} </style>" + "\n" );
    }
    output.AR( "</head>" + "\n" );
    output.AR( "<body>" + "\n" );
}

/// <summary>
/// Head, table opening and header row are each written once, before the first data row. Every row
/// is flushed as soon as it is written.
/// </summary>
public override void WR( CRP context, CKE row ) {
    if ( (!(headWritten)) ) {
        WriteHead( context );
        headWritten = true;
    }
    if ( (!(tableOpen)) ) {
        output.AR( "<table>" );
        tableOpen = true;
    }
    if ( ((columns == null)) ) {
        columns = new CdT(  );
        output.AR( BuildHeaderRow( row ) );
    }
    output.AR( BuildDataRow( row ) );
    f( context );
}

/// <summary>
/// Writes the head even when no rows came, closes the table only if one was opened, and flushes.
/// </summary>
public override void VK( CRP context ) {
    if ( (!(headWritten)) ) {
        WriteHead( context );
        headWritten = true;
    }
    if ( (tableOpen) ) {
        output.AR( "</table>" );
    }
    tableOpen = false;
    output.AR( "</body>" + "\n" );
    output.AR( "" );
    f( context );
}

/// <summary>
/// The buffer is replaced even when the context has no output stream, so unsent HTML is discarded
/// rather than repeated. A write failure becomes an EL.
/// </summary>
protected internal void f( CRP context ) {
    try {
        byte[] bytes = CKY.r( output.ToString() );
        if ( (context.n != null) ) {
            context.n.BI( bytes );
            context.n.Ac(  );
        }
        output = new CBB();
    } catch ( System.Exception ex ) {
        throw new EL( "rsb:html_repsonse", "Unable to write HTML to the response." + "The write failed because of the following error." + CwB.M( ex ) );
    }
}

/// <summary>
/// A single value goes through Cad.G alone. Several values each go through Cad.t with ',' and '/'
/// and are joined by commas, so "a" and "b" give "a,b" when Cad.t returns them unchanged. A null
/// list gives "".
/// </summary>
private string JoinValues( CdT values ) {
    string result = "";
    if ( (values != null) ) {
        if ( (values.G(  ) == 1) ) {
            result = Cad.G( ((string)(values.H( 0 ))) );
        } else {
            for ( int i = 0 ; i < values.G(  ) ; i++ ) {
                if ( (i != 0) ) {
                    result += ',';
                }
                result = result + Cad.t( ((string)(values.H( i ))), (new char[]{','}), '/' );
            }
        }
    }
    string joined = result;
    return joined;
}

/// <summary>
/// Error rows share the same table as data rows, and the table is opened first if no row opened it.
/// </summary>
public override void jA( CRP context, EL error ) {
    string message = "";
    message += error.y(  );
    if ( (!(headWritten)) ) {
        WriteHead( context );
        headWritten = true;
    }
    if ( (!(tableOpen)) ) {
        output.AR( "<table>" + "\n" );
        tableOpen = true;
    }
    output.AR( "<tr><td>Error Code</td><td>Error Description</td></tr>" + "\n" );
    output.AR( "<tr><td>" + System.Net.WebUtility.HtmlEncode( Cad.G( error.k(  ) ) ) + "</td>" );
    output.AR( "<td>" + System.Net.WebUtility.HtmlEncode( Cad.G( message ) ) + "</td></tr>" );
    f( context );
}

/// <summary>
/// Sets an HTML content type when the context supplies a response, and turns on skipping of rss
/// columns when the "ex_non_rss" option is present.
/// </summary>
public override void Vz( CRP context ) {
    base.Vz( context );
    if ( ((context.f( "" ) != null)) ) {
        context.f( "" ).gV( "Content-Type", "text/html" );
    }
    if ( (Cad.M( "ex_non_rss", context.ccj )) ) {
        skipRssColumns = true;
    }
}

private bool tableOpen = false;

private bool skipRssColumns = false;

private bool headWritten = false;

private CdT columns = null;

private CdT allColumns = null;

private CBB output = new CBB();

}

internal sealed class CRE : CjT {
public override string BK( ) {
    string name = tagName;
    return name;
}

static CRE( ) {
    string name = "equals", rsbName = "rsb:equals", apiName = "api:equals", arcName = "arc:equals";
    string[] aliases = new string[]{"equal"};
    u = new CPF( name, rsbName, apiName, arcName, aliases );
}

internal static CPF u;

private string tagName = null;

/// <summary>
/// Attributes map to fields: attr to c, action to n, item to X, value to bxs, and case picks the
/// comparison. Any other name fails. Both attr and value are required; item does not replace attr
/// here.
/// </summary>
public CRE( CwL element ) {
    (K) = element;
    (tagName) = (u.x( element ));
    (y) = null;
    CdZ attributes = (K.cad.f( ));
    string caseMode = null;
    while ( (attributes.Az(  )) ) {
        Cwg attribute = ((Cwg)(attributes.AK(  )));
        string name = attribute.a();
        string value = attribute.L();
        if ( (CBK.N( name, "attr" )) ) {
            (c) = new CKR( value, K );
        } else if ( CBK.N( name, "action" ) ) {
            (n) = value;
        } else if ( CBK.N( name, "item" ) ) {
            (X) = new CKR( value, K );
        } else if ( CBK.N( name, "value" ) ) {
            (bxs) = new CKR( value, K );
        } else if ( CBK.N( name, "case" ) ) {
            (caseMode) = value;
        } else {
            throw new CjN( tagName, "Unknown attribute " + name + ".", K );
        }
    }
    (f) = "equals";
    // "ignore" or "insensitive" selects the case-insensitive form. Any other case value keeps the
    // plain comparison.
    if ( ( (caseMode != null)&&((((CBK.N( caseMode, "ignore" ))||(CBK.N( caseMode, "insensitive" )))) ) ) ) {
        (f) = "equalsignorecase";
    }
    if ( ( ((c == null)||(bxs == null)) ) ) {
        throw new CjN( tagName, "Attribute 'attr' and 'value' must be specified for " + tagName + ".", K );
    }
}

}

internal sealed class CRS : CjT {
public override string BK( ) {
    string name = tagName;
    return name;
}

static CRS( ) {
    string name = "exist", rsbName = "rsb:exist", apiName = "api:exist", arcName = "arc:exist";
    string[] aliases = new string[]{"exists","notnull"};
    P = new CPF( name, rsbName, apiName, arcName, aliases );
}

internal static CPF P;

private string tagName = null;

/// <summary>
/// Accepts attr, action and item only. Either attr or item is enough, and the comparison is
/// "notnull".
/// </summary>
public CRS( CwL element ) {
    (K) = element;
    (tagName) = (P.x( element ));
    (y) = null;
    CdZ attributes = (K.cad.f( ));
    while ( (attributes.Az(  )) ) {
        Cwg attribute = ((Cwg)(attributes.AK(  )));
        string name = attribute.a();
        string value = attribute.L();
        if ( (CBK.N( name, "attr" )) ) {
            (c) = new CKR( value, K );
        } else if ( CBK.N( name, "action" ) ) {
            (n) = value;
        } else if ( CBK.N( name, "item" ) ) {
            (X) = new CKR( value, K );
        } else {
            throw new CjN( tagName, "Unknown attribute " + name + ".", K );
        }
    }
    (f) = "notnull";
    if ( ( ((c == null)&&(X == null)) ) ) {
        throw new CjN( tagName, "Attribute 'attr' must be specified for " + tagName + ".", K );
    }
}

}

internal sealed class CRh : CjT {
public override string BK( ) {
    string name = tagName;
    return name;
}

static CRh( ) {
    string name = "notequals", rsbName = "rsb:notequals", apiName = "api:notequals", arcName = "arc:notequals";
    string[] aliases = new string[]{"notequal"};
    q = new CPF( name, rsbName, apiName, arcName, aliases );
}

internal static CPF q;

private string tagName = null;

/// <summary>
/// Same rules as CRE, with "notequals" and its case-insensitive form.
/// </summary>
public CRh( CwL element ) {
    (K) = element;
    (tagName) = (q.x( element ));
    (y) = null;
    CdZ attributes = (K.cad.f( ));
    string caseMode = null;
    while ( (attributes.Az(  )) ) {
        Cwg attribute = ((Cwg)(attributes.AK(  )));
        string name = attribute.a();
        string value = attribute.L();
        if ( (CBK.N( name, "attr" )) ) {
            (base.c) = new CKR( value, K );
        } else if ( CBK.N( name, "value" ) ) {
            (bxs) = new CKR( value, K );
        } else if ( CBK.N( name, "item" ) ) {
            (X) = new CKR( value, K );
        } else if ( CBK.N( name, "action" ) ) {
            (n) = value;
        } else if ( CBK.N( name, "case" ) ) {
            (caseMode) = value;
        } else {
            throw new CjN( tagName, "Unknown attribute " + name + ".", K );
        }
    }
    (f) = "notequals";
    if ( ( (caseMode != null)&&((((CBK.N( caseMode, "ignore" ))||(CBK.N( caseMode, "insensitive" )))) ) ) ) {
        (f) = "notequalsignorecase";
    }
    if ( ( ((base.c == null)||(bxs == null)) ) ) {
        throw new CjN( tagName, "Attribute 'attr' and 'value' must be specified for " + tagName + ".", K );
    }
}

}

internal sealed class CRN : CjT {
public override string BK( ) {
    string name = tagName;
    return name;
}

static CRN( ) {
    string name = "notexist", rsbName = "rsb:notexist", apiName = "api:notexist", arcName = "arc:notexist";
    string[] aliases = new string[]{"notexists","null"};
    f = new CPF( name, rsbName, apiName, arcName, aliases );
}

internal static CPF f;

private string tagName = null;

/// <summary>
/// Same rules as CRS, with the comparison "null".
/// </summary>
public CRN( CwL element ) {
    (K) = element;
    (tagName) = (f.x( element ));
    (y) = null;
    CdZ attributes = (K.cad.f( ));
    while ( (attributes.Az(  )) ) {
        Cwg attribute = ((Cwg)(attributes.AK(  )));
        string name = attribute.a();
        string value = attribute.L();
        if ( (CBK.N( name, "attr" )) ) {
            (c) = new CKR( value, K );
        } else if ( CBK.N( name, "action" ) ) {
            (n) = value;
        } else if ( CBK.N( name, "item" ) ) {
            (X) = new CKR( value, K );
        } else {
            throw new CjN( tagName, "Unknown attribute " + name + ".", K );
        }
    }
    (base.f) = "null";
    if ( ( ((c == null)&&(X == null)) ) ) {
        throw new CjN( tagName, "Attribute 'attr' must be specified for " + tagName + ".", K );
    }
}

}

internal sealed class CRa : CjE {
internal static CPF E = new CPF( "import", "rsb:import", "api:import", "arc:import", (new string[]{}) );

private CKR libraryAttr;

protected internal CwL A;

private CKR namespaceAttr;

private CKR prefixAttr;

/// <summary>
/// The loop runs at most once and acts as a block that can be left early. A library name that hi.te
/// accepts is used as is. Otherwise the name is tried under context.ccj.D, then after '~'
/// expansion, then under the script directory, each first as given and then with ".dll". The first
/// path hi.a accepts wins. If none does, the original name is passed on.
/// </summary>
public void Bs( CRP context ) {
    string library = libraryAttr.i( context );
    while ( (!(hi.te( library ))) ) {
        string path = hi.H( context.ccj.D, library );
        if ( (hi.a( path )) ) {
            library = path;
            break;
        }
        if ( (hi.a( path + ".dll" )) ) {
            library = path + ".dll";
            break;
        }
        if ( (library.IndexOf( '~' ) != - 1) ) {
            path = Cad.S( context, library );
            if ( (hi.a( path )) ) {
                library = path;
                break;
            }
            if ( (hi.a( path + ".dll" )) ) {
                library = path + ".dll";
                break;
            }
        }
        path = hi.H( scriptDirectory, library );
        if ( (hi.a( path )) ) {
            library = path;
            break;
        }
        if ( (hi.a( path + ".dll" )) ) {
            library = path + ".dll";
            break;
        }
        break;
    }
    // Namespace and prefix are evaluated only when present, and null is passed otherwise.
    context.w(  ).WD( library, ((namespaceAttr != null)?(namespaceAttr.i( context )):(null)), ((prefixAttr != null)?(prefixAttr.i( context )):(null)) );
}

public string BK( ) {
    string name = (tagName);
    return name;
}

public void BO( Caj writer ) {
    writer.Vn( BK(  ) );
}

private string tagName = null;

private string scriptDirectory = null;

/// <summary>
/// lib is required, and a prefix without ns fails construction.
/// </summary>
public CRa( CwL element ) {
    (A) = element;
    (tagName) = (E.x( element ));
    (scriptDirectory) = (A.cag.bzz);
    CRZ.H( element.d(  ) );
    CdZ attributes = (A.cad.f( ));
    while ( (attributes.Az(  )) ) {
        Cwg attribute = ((Cwg)(attributes.AK(  )));
        string name = attribute.a();
        string value = attribute.L();
        if ( (CBK.N( name, "lib" )) ) {
            (libraryAttr) = new CKR( value, A );
        } else if ( CBK.N( name, "prefix" ) ) {
            (prefixAttr) = new CKR( value, A );
        } else if ( CBK.N( name, "ns" ) ) {
            (namespaceAttr) = new CKR( value, A );
        } else {
            throw new CjN( this.BK(), "Unknown attribute " + name + ".", A );
        }
    }
    if ( ( (libraryAttr == null) ) ) {
        throw new CjN( this.BK(), "Attribute 'lib' must be specified for " + this.BK() + ".", A );
    }
    if ( ( (prefixAttr != null)&&((namespaceAttr == null)) ) ) {
        throw new CjN( this.BK(), "Attribute 'ns' must be specified with the 'prefix' attribute in " + this.BK() + ".", A );
    }
}

}
}
