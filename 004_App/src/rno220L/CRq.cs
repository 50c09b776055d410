/*
 * Builds an include operation from an element and, when run, copies a file's raw bytes into the
 * context's current output. The constructor stores the element's file attribute, and x later
 * evaluates it, resolves the path and streams the file in 10240-byte chunks. Bs wraps x so that an
 * EL failure is first reported through context.r and then rethrown, and context.G runs on every
 * exit. BO writes a code call when given a Caw writer and only the tag name otherwise.
 */
namespace rno220L {
internal sealed class CRq : CjE {
internal static CPF t = new CPF( "includec", "rsb:includec", "api:includec", "arc:includec", (new string[]{}) );

public void Bs( CRP context ) {
    context.xu( node.x );
    context.L( this );
    try {
        x( this, context );
    } catch ( EL ex ) {
        context.r( this, ex );
        throw ;
    } finally {
        context.G( this );
    }
}

public static void x( CRq operation, CRP context ) {
    CjK output = context.M();
    // With no output stream in the context, nothing is read and the file attribute is never
    // evaluated.
    if ( ((output == null)) ) {
        return;
    }
    string file = operation.fileAttr.i( context );
    try {
        // A null or empty evaluated file name makes the operation a no-op rather than an error.
        if ( ( ((file != null)&&(!(file.Equals( "" )))) ) ) {
            string directory = operation.scriptDirectory;
            // A '~' in the name takes priority: the path goes to Cad.S. Only names without it are
            // combined with the script directory through Cad.C.
            if ( (file.IndexOf( '~' ) != - 1) ) {
                file = Cad.S( context, file );
            } else if ( (directory != null) ) {
                file = Cad.C( context, directory, file );
            }
            CjK input = null;
            try {
                CqY files = new Cqu( context );
                input = ((CjK)(files.Wq( file, "r", false )));
                byte[] buffer = new byte[10240];
                int count = 0;
                // Each read asks for up to 10240 bytes. The loop stops when U returns 0 or less,
                // and each chunk is converted by CKY.b before it reaches the output.
                while ( (( (count = input.U( buffer, 0, 10240 ) )) > 0) ) {
                    output.BI( CKY.b( buffer, 0, count ) );
                }
            } finally {
                // Errors from closing are swallowed so they cannot replace a read error or undo a
                // completed copy.
                try {
                    if ( (input != null) ) {
                        input.Bz(  );
                    }
                } catch ( System.Exception  ) {
                    
                }
            }
        }
    } catch ( System.Exception ex ) {
        // Every failure, including a CjN, is rewrapped so that the message always names the file
        // being included.
        throw new CjN( operation.BK(), "Could not include file " + file + ". " + CwB.M( ex ), operation.node );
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
    if ( ((node != null)) ) {
        writer.VV( node ).S(  );
    }
    writer.Vp( "RSBIncludecKeyWord" ).Vp( ".Exec(" );
    writer.d( "RSBIncludecKeyWord", new object[]{BK(  ),fileAttr,"getWorkingDirectory()"} ).Vp( ", " );
    writer.b(  ).Vp( ")" ).v(  );
}

private CwL node;

private CKR fileAttr;

private string tagName = null;

private string scriptDirectory = null;

public CRq( CwL element ) {
    (node) = element;
    (tagName) = (t.x( element ));
    (scriptDirectory) = (node.cag.bzz);
    CdZ attributes = (node.cad.f( ));
    while ( (attributes.Az(  )) ) {
        Cwg attribute = ((Cwg)(attributes.AK(  )));
        string name = attribute.a();
        string value = attribute.L();
        // Names are lowercased and matched by prefix, so "File" and "documentPath" both set
        // fileAttr, and a later match replaces an earlier one. Any other attribute fails
        // construction.
        if ( ( ((name.ToLower().StartsWith( "file" ))||(name.ToLower().StartsWith( "document" ))) ) ) {
            (fileAttr) = new CKR( value, node );
        } else {
            throw new CjN( this.BK(), "Unknown attribute " + name + ".", node );
        }
    }
}

}
}
