/*
 * Rebuilds .NET objects from JSON text by decoding it with Json.Decode and walking the decoded
 * tree with one cursor field, current. The read methods save current, move it to a named member,
 * create or fill an object there, then put current back, so nested reads stay relative to their
 * parent. A type name stored under the member sType overrides the requested type. Objects get
 * their ISerializeBeforeRead and ISerializeAfterRead hooks around either their own
 * ISerializable.Read or the generic Serializer attribute and member readers. Static helpers wrap a
 * reader in using blocks, split top-level JSON arrays into objects, key them into dictionaries and
 * unescape JSON strings.
 */
namespace       TeltaZo;
using           System;
using           System.Collections;
using           System.Collections.Generic;
using           System.Drawing;
using           System.Globalization;
using           System.Reflection;
using           System.Text;
using           System.Xml;
using           System.Web.Helpers;
using           BelleLio;

public partial class SerializeJSonReader : ISerializerReader, IDisposable {

    /// <summary>
    /// Root of the tree returned by Json.Decode; current starts here.
    /// </summary>
    private  object  decoded;
    /// <summary>
    /// Cursor into the decoded tree that GetMember, GetMemberString and the attribute readers
    /// resolve names against: a decoded object or array, a dictionary or a leaf value.
    /// </summary>
    private  object  current;
    private  SerializeAttribute  saCurrentValue  ;

    /// <summary>
    /// Private, so readers are only created by the static ReadFromString methods, each inside a
    /// using block.
    /// </summary>
    private SerializeJSonReader( string value ) {
        decoded     = Json.Decode( value );
        current     = decoded;
        }
    public void  Dispose() {
        decoded     = null;
        current     = null;
        }
    public  SerializeAttribute  saCurrent { get { return saCurrentValue; } set { saCurrentValue = value; } }

    /// <summary>
    /// A null type yields null and string yields an empty string instead of going through
    /// ReflectUti.Create.
    /// </summary>
    private object  CreateInstance( Type type ) {
        if ( type == null ) { return null; }
        if ( type == typeof( string ) ) { return ""; }
        return ReflectUti.Create( type );
        }

    /// <summary>
    /// Looks a name up on a decoded node in three ways: as a key of a plain Dictionary, as a field
    /// found through ReflectUti.FindField, or as a key of the dictionary held in the node's
    /// sProperties field. A null name returns the node itself, which is how Read(null, ...) works
    /// on the current node; a missing member gives null.
    /// </summary>
    private static object   GetMember( object js, string name )  {
        if ( name == null ) { return js; }
        MemberInfo  mi  ;
        object  o   ;
        if ( js is Dictionary<string,object> ) {
            Dictionary<string,object>   js2 =  ( Dictionary<string, object> )js;
            if ( js2.ContainsKey( name ) ) { return js2[ name]; }
            return null;
            }
        mi  = ReflectUti.FindField( js.GetType()
            , name
            , BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.FlattenHierarchy ) ;
        if ( mi == null ) {
            // Fallback for decoded objects whose members sit in a dictionary field named
            // sProperties rather than in real fields.
            mi  = js.GetType().GetField( sProperties, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.FlattenHierarchy ) ;
            if ( mi != null ) {
                IDictionary<string,object>  d   =  ( IDictionary<string, object> )ReflectUti.GetValue( mi, js ) ;
                if ( d.ContainsKey( name ) ) { return d[ name]; }
            }
            return null;
            }
        o   = ReflectUti.GetValue( mi, js );
        if ( o == null ) {  return null; }
        return           o ;
        }
    /// <summary>
    /// Turns a member into text that ReadAttribute can parse back: numbers use
    /// CultureUti.ToStringUSA, colors become HTML notation, DateTime becomes XML format in UTC and
    /// TimeSpan XML duration format, matching the XmlConvert parsers used there. Anything else uses
    /// ToString.
    /// </summary>
    private static string   GetMemberString( object s, string name ) {
        object  v   = GetMember( s, name ) ;
        if ( v == null  ) { return null; }
        if ( v is double    ) {
            double  vv  =   ( double    )v  ;
            return  CultureUti.ToStringUSA( vv, false );  }
        if ( v is decimal   ) {
            decimal vv  =   ( decimal   )v  ;
            return  CultureUti.ToStringUSA( vv, false );  }
        if ( v is Color     ) {
            Color   c   =   ( Color     )v  ;
            return  ColorUti.ToHtml( c );         }
        if ( v is DateTime  ) {
            DateTime    d   =   ( DateTime  )v  ;
            return    XmlConvert.ToString( d, XmlDateTimeSerializationMode.Utc );  }
        if ( v is TimeSpan  ) {
            TimeSpan    d   =   ( TimeSpan  )v  ;
            return    XmlConvert.ToString( d );    }
        return  v.ToString();
        }

    /// <summary>
    /// Reads the member name, or the current node when name is null, as a new object. A type name
    /// in the node's sType member wins over the type argument, so a value comes back as its stored
    /// type; an absent member or an unresolved type returns null.
    /// </summary>
    public  Object  Read( string name, Type type ) {
        object  o1  = null;
        object  o2   = current;
        if ( name != null ) { current = GetMember( current, name ); }
        if ( current != null ) {
            if ( GetMemberString( current, sType ) != null ) {   type = ReflectUti.FindType( GetMemberString( current, sType ) ); }
            if ( type != null ) { o1 = ReadNew( type ); }
            }
        // Restore the cursor so the caller's next lookup is relative to the parent again.
        if ( name != null ) {   current = o2; }
        return o1 ;
        }
    /// <summary>
    /// Order of calls: create, OnBeforeRead, fill from current through ISerializable.Read or
    /// ReadObject, Serializer.RaiseAfterLoad, then OnAfterRead, so after-load handlers run before
    /// the object's own OnAfterRead.
    /// </summary>
    private object  ReadNew( Type type ) {
        object  o       = ReflectUti.Create( type );
        if ( o is ISerializeBeforeRead  ) {  ( (ISerializeBeforeRead )o ).OnBeforeRead(); }
        if ( o is ISerializable         )  ( (ISerializable)o ).Read( this ) ;
        else                              ReadObject( o )               ;
        Serializer.RaiseAfterLoad( this, o );
        if ( o is ISerializeAfterRead   )  ( (ISerializeAfterRead  )o ).OnAfterRead() ;
        return  o   ;
        }
    public Object   ReadChild( SerializableChildDef cd, Type type ) {
        return Read( cd.Name, type ); }
    public void     ReadChild( SerializableChildDef cd, Object o ) {
        Read( cd.Name, o ) ;}

        /// <summary>
        /// Yields one child definition per nested node of current: each non-null, non-attribute
        /// entry of the sProperties dictionary and each field typed DynamicJsonObject or
        /// DynamicJsonArray. The same JSonChildDef instance is reused and only its Name changes, so
        /// a consumer must finish with one child before moving on. current is moved to the
        /// container the child is looked up in, and set back to its old value only once the
        /// enumeration runs to its end.
        /// </summary>
        public       IEnumerable<SerializableChildDef>  Children { get {
            JSonChildDef    childDef        = new JSonChildDef();
            childDef.Reader = this ;
            object          oldCurrent      = current;
            object          o               = current;
            FieldInfo[]     mia             = current.GetType().GetFields( BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance ) ;
            for ( var currentLine   = 0 ; currentLine < mia.Length ; currentLine ++)    {
                FieldInfo   mi  = mia[ currentLine];
                if ( mi.Name == sProperties ) {
                    object  value   = mi.GetValue( current );
                    var     properties          = value as Dictionary<string,object>;
                    if ( properties != null ) {
                        // Point current at the dictionary itself, so the GetMember call behind
                        // ReadChild finds each key through its Dictionary branch.
                        current         = mi.GetValue( o );
                        foreach( KeyValuePair<string,object> de in properties ) {
                            if ( de.Value == null ) { continue; }
                            Type    type                = de.Value.GetType();
                            bool    isAttribute         = Serializer.IsAttribute( type )    ;
                            // Values that Serializer.IsAttribute accepts are read by the attribute
                            // path, not as children.
                            if ( isAttribute          ) { continue; }
                            childDef.Name           = de.Key;
                            yield return            childDef ;
                            }
                        }
                    continue;
                    }
                if (    mi.FieldType    == typeof( DynamicJsonObject )
                ||      mi.FieldType    == typeof( DynamicJsonArray  ) ) {
                    childDef.Name  = mi.Name ;
                    current        = mi.GetValue( o );
                    yield return childDef ;
                    }
                }
            current                 = oldCurrent      ;
            }    }

    /// <summary>
    /// Reads a member whose concrete type must come from its sType member; without one, or when the
    /// type can't be found, the cursor is restored and null returned. Otherwise the instance is
    /// made by ReflectUti.Create and then filled by Read(name, result).
    /// </summary>
    public  Object  Read( string name ) {
        object  oldCurrent  = current   ;
        current        = GetMember( current, name ); if ( current == null ) { current = oldCurrent; return null; }
        string  s       = GetMemberString( current, sType ) ;
        if ( StringUti.IsNull( s ) ) { current = oldCurrent; return null; }
        Type    type    = ReflectUti.FindType( s ) ;        if ( type == null ) { current = oldCurrent; return null; }
        object  result  = ReflectUti.Create( type ) ;
        // Back to the parent first, because Read(name, result) descends into name again itself.
        current    = oldCurrent;
        Read( name, result );
        Serializer.RaiseAfterLoad( this, result );
        current             = oldCurrent    ;
        return result       ;
        }
    /// <summary>
    /// Fills an existing object from the named member, or from current when name is null, without
    /// creating anything; a null object or a missing member leaves it untouched. Unlike ReadNew, no
    /// Serializer.RaiseAfterLoad is raised here.
    /// </summary>
    public void     Read( string name, Object o ) {
        if ( o == null ) { return; }
        object  oldCurrent  = current ;
        current             = GetMember( current, name ); if ( current == null ) { current = oldCurrent; return; }
        if ( o is ISerializeBeforeRead  ) {  ( (ISerializeBeforeRead )o ).OnBeforeRead(); }
        ISerializable   s   = o as ISerializable;
        if ( s != null )
            s.Read( this );
        else
            ReadObject( o )               ;
        if ( o is ISerializeAfterRead   )  ( (ISerializeAfterRead  )o ).OnAfterRead() ;
        current        = oldCurrent;
        }
    /// <summary>
    /// Fills a list from a DynamicJsonArray at current; any other node leaves the list as it is.
    /// Each element's type is the list's first generic argument unless the element carries sType.
    /// If neither gives a type, reading stops there and keeps the elements already added. Elements
    /// go through ReadObject, so an element's own ISerializable.Read is not called.
    /// </summary>
    private void    ReadList( IList list ) {
        DynamicJsonArray    da  = current as DynamicJsonArray ;
        if ( da == null ) { return; }
        object  oldCurrent  = current   ;
        // A non-generic list gives null here, so each of its elements then needs its own sType.
        Type    elementType = list.GetType().GenericTypeArguments == null || list.GetType().GenericTypeArguments.Length == 0 ? null : list.GetType().GenericTypeArguments[ 0 ];
        foreach( var item in da ) {
            current = item ;
            Type    t       = elementType;
            if ( GetMemberString( current, sType ) != null ) { t = ReflectUti.FindType( GetMemberString( current, sType ) ); }
            if ( t == null ) { current = oldCurrent; return; }
            object  o   = ReflectUti.Create( t );
            if ( o is ISerializeBeforeRead  ) {  ( (ISerializeBeforeRead )o ).OnBeforeRead(); }
            ReadObject( o );
            if ( o is ISerializeAfterRead   )  ( (ISerializeAfterRead  )o ).OnAfterRead() ;
            list.Add( o );   }
        current = oldCurrent    ;
        }
    /// <summary>
    /// Dispatches on the target's shape: dictionaries and lists are filled from current directly,
    /// everything else through Serializer.ReadAttributes and Serializer.ReadMembers.
    /// </summary>
    private void    ReadObject( object o ) {
        if ( o is IDictionary ) {
            IDictionary     dictionary  = (IDictionary)o;
            // Cleared first, so the result holds only decoded entries; key types other than
            // string, int or enum leave it empty.
            dictionary.Clear();
            Type    refType             = dictionary.GetType().GetGenericArguments()[ 0 ];
            bool    isStr               = refType == typeof( string );
            bool    isInt               = refType == typeof( int );
            bool    isEnum              = refType.IsEnum;
            if ( isStr | isInt | isEnum ) {
                var     m0  = current.GetType().GetField( sProperties, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance ) ;
                if ( m0 != null ) {
                    var     dOptions    = m0.GetValue( current  ) as Dictionary<string, object>;
                    if ( dOptions != null ) {
                        object      oldCurrent  = current ;
                        foreach( var item in dOptions ) {
                            if ( item.Value != null ) {
                                object      f3  = null;
                                // Keys map by type: strings as they are, ints from the key minus
                                // its first character (a key "k12" gives the text "12"), enums by
                                // name. Entries with a null value are skipped.
                                if     ( isStr  ) { f3 = item.Key ; }
                                else if( isInt  ) { f3 = StringUti.ToInt( item.Key.Substring( 1 ), 0 ); }
                                else if( isEnum ) { f3 = ReflectUti.EnumFromName( refType, item.Key, false, false ); }
                                if ( f3 != null ) {
                                    if ( Serializer.IsAttribute( item.Value.GetType() ) ) {
                                        // A value that ConvertTo or Add rejects, such as one under
                                        // a duplicate key, is dropped silently.
                                        try    { dictionary.Add( f3, ReflectUti.ConvertTo( item.Value, dictionary.GetType().GetGenericArguments()[ 1 ] ) ); }
                                        catch  {}
                                        }
                                    else {
                                        // Nested values are read with a null name, which makes
                                        // Read work on current itself.
                                        current    = item.Value;
                                        dictionary.Add( f3, this.Read( null, dictionary.GetType().GetGenericArguments()[ 1 ] ) ); }
                                    }
                                }
                            }
                        current = oldCurrent;    }    }    }
            return; }
        if ( o is IList ) {
            ReadList( ( IList )o );
            return; }
        Serializer.ReadAttributes( (ISerializerReader)this, o );
        Serializer.ReadMembers( this, o );
        }

    #region ISerializerReader Members

    /// <summary>
    /// True when the member's text is not null by StringUti.IsNull; the type argument plays no
    /// part.
    /// </summary>
    public bool     HasAttribute( string name, Type type ) {
        return ! StringUti.IsNull( GetMemberString( current, name ) ); }
    public object   ReadAttribute( string name ) {
        return null; }
    /// <summary>
    /// Converts a member's text to type, taking type from mi when none is given. Empty text gives
    /// zero or false for bool and numbers, and a failed conversion returns null. Example: text
    /// "True" is lowercased to "true", which XmlConvert.ToBoolean accepts.
    /// </summary>
    public object   ReadAttribute( MemberInfo mi, string attributeName, Type type ) {
        if ( current == null ) { return null; }
        if ( type == null ) {
            if ( mi != null ) {    type   = ReflectUti.FieldType( mi ) ; }   }
        try    {
            string  s   = GetMemberString( current, attributeName );   if ( s != null ) {
                if      ( type == typeof( bool   ) ) { return StringUti.IsNull( s ) ? false : XmlConvert.ToBoolean           ( s.ToLower() ); }
                else if ( type == typeof( int    ) ) { return StringUti.IsNull( s ) ? 0     : XmlConvert.ToInt32             ( s ); }
                else if ( type == typeof( long   ) ) { return StringUti.IsNull( s ) ? 0L    : XmlConvert.ToInt64             ( s ); }
                else if ( type == typeof( double ) ) { return StringUti.IsNull( s ) ? 0.0D  : XmlConvert.ToDouble            ( s ); }
                else if ( type == typeof( decimal) ) { return StringUti.IsNull( s ) ? 0.0M  : XmlConvert.ToDecimal           ( s ); }
                else if ( type == typeof( string ) ) { return s                                                         ; }
                else if ( type == typeof( DateTime)) { return                      XmlConvert.ToDateTime        ( s, XmlDateTimeSerializationMode.Utc ); }
                else if ( type == typeof( TimeSpan)) { return                      XmlConvert.ToTimeSpan        ( s ); }
                else if ( type == typeof( Color   )) { return                               ColorUti.FromHtml   ( s ); }
                else if ( DaltaraUti.HasInterface( type, typeof( ISerializableAsValue     ) ) ) {
                    // Types read from a single string: an instance is created and handed the text
                    // between its read hooks.
                    ISerializableAsValue    isav  = (ISerializableAsValue)CreateInstance( type );
                    if ( isav is            ISerializeBeforeRead ) { ( (            ISerializeBeforeRead  )isav ).OnBeforeRead(); }
                    isav.SerializableValue  = s;
                    if ( isav is            ISerializeAfterRead  ) { ( (            ISerializeAfterRead   )isav ).OnAfterRead() ; }
                    return isav; }
                else if ( mi != null ) {
                    if ( ReflectUti.HasAttribute<SerializeAttribute>( mi ) ) {
                        SerializeAttribute      sa  = ReflectUti.Attribute<SerializeAttribute>( mi );
                        // Only members whose SerializeAttribute sets nativeSerializer are rebuilt
                        // through ReflectUti.Deserialize, and the result is kept only if it is
                        // assignable to type.
                        if ( sa.nativeSerializer ) {
                            object      o   = ReflectUti.Deserialize( s ) ;
                            return ( o != null && type.IsAssignableFrom( o.GetType() ) ) ? o : null    ;    }   }  }
                // Enums reach this check whether or not mi was given, and are parsed by name.
                if ( type.IsEnum  ) {  return  ReflectUti.EnumFromName( type, s, false, false ); }   }   }
        catch  {    return null;    }
        // Reached when the member has no text or no branch returned; int and double then get
        // Defs.Null instead of null.
        if      ( type == typeof( int    ) ) { return ( int    )Defs.Null; }
        else if ( type == typeof( double ) ) { return ( double )Defs.Null; }
        return  null    ;   }
    /// <summary>
    /// Names of the current node's fields, skipping fields typed DynamicJsonObject or
    /// DynamicJsonArray.
    /// </summary>
    public IEnumerable<string>  AttributeNames { get {
        var     fields      = current.GetType().GetFields( BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance ) ;
        for ( int currentLine = 0 ; currentLine < fields.Length ; currentLine ++ ) {
            FieldInfo   fi      = fields[ currentLine];
            if ( fi.FieldType == typeof( DynamicJsonObject )
            ||   fi.FieldType == typeof( DynamicJsonArray  ) ) { continue; }
            yield return  fi.Name  ;
            }
        } }

    #endregion

    /// <summary>
    /// Returns the raw decoded tree without mapping it to any type.
    /// </summary>
    public static object    ReadObjectFromString( string jSon ) {
        return Json.Decode( jSon ); }
    /// <summary>
    /// Fills an existing object from the root node of the text.
    /// </summary>
    public static void  ReadFromString( string JSon, object o )  {
        using( SerializeJSonReader jsr = new SerializeJSonReader( JSon ) ) {
            jsr.Read( null, o );    }   }
    /// <summary>
    /// Splits a top-level JSON array of objects into one text per object and decodes each as T.
    /// Null gives null and blank text an empty list. Text not wrapped in brackets, or a top-level
    /// item that isn't an object, throws. Example: [{"a":1},{"a":2}] becomes the texts {"a":1} and
    /// {"a":2}.
    /// </summary>
    public static List<T> ReadListFromString<T>( string json )
            where T: class {
        if ( json   == null ) { return null; }
        json        = json.Trim()   ;
        List<T>     result  = new List<T>();
        if ( json.Length   == 0 ) { return result; }
        if ( json[0]               != '[' || json[json.Length-1]   != ']' ) {
            throw new   Exception( "Not a list" ); }

        StringBuilder   sb  = new StringBuilder();
        json = 
            json.Substring( 1, json.Length - 2 );
        // openBraces counts nesting depth, isValue is true while inside a top-level object, quote
        // holds the open quote character and escaped marks that the previous quoted character was
        // a backslash.
        int     openBraces  = 0;
        bool    isValue         = false;
        char    quote           = '\0';
        bool    escaped         = false;
        foreach( char c in json ) {
            // Inside a string every character is copied, braces included, until the same quote
            // reappears unescaped.
            if ( quote != 0 ) {
                sb.Append( c )  ;
                if      ( escaped    ) { escaped = false; }
                else if ( c == '\\'  ) { escaped = true;  }
                else if ( c == quote ) { quote = '\0';    }   }
            else {
                switch( c ) {
                    
                case '{':
                    // Depth going from 0 to 1 starts a new element.
                    if ( openBraces == 0 ) {
                        isValue     = true;
                        sb.Append( c );     }
                    else {
                        sb.Append( c );     }
                    openBraces  ++     ;
                    continue    ;

                case '}':
                    // Closing the outermost brace completes one element: it is decoded and the
                    // buffer is cleared for the next.
                    if ( openBraces == 1 ) {
                        isValue     = false;
                        sb.Append( c );
                        result.Add( ReadFromString<T>( sb.ToString() )  );
                        sb.Clear();         }
                    else {
                        sb.Append( c );     }
                    openBraces  --     ;
                    continue    ;

                case '"':
                case '\'':
                    if ( isValue ) { quote = c; }
                    break      ;

                // Commas between top-level objects are dropped; commas inside an object are kept.
                case ',':
                    if ( isValue ) {
                        sb.Append( c )  ;     }
                    continue    ;
                 
                default:
                    break      ;   }
                // A bracket outside any object ends the list early.
                if ( ! isValue && c == ']' ) { return result; }
                //  Whitespace and line feeds are ignored outside of a value.
                if      ( isValue || ( c != ' ' && c != '\n' && c != '\r' && c != '\t' ) ) {
                    // Anything else outside an object, such as a bare number or a quote, means the
                    // array isn't a list of objects.
                    if ( ! isValue ) { throw new   Exception( "Not a list" ); }
                    sb.Append( c ); }
                continue    ;   }   }
        return result; }

    /// <summary>
    /// Keys each element of the parsed list by its field fieldId, passing default(TKey) to
    /// ReflectUti.GetField as the fallback; a later element with the same id replaces an earlier
    /// one.
    /// </summary>
    public static Dictionary<TKey, TClass> ReadDictionaryFromString<TKey,TClass>( string fieldId, string json ) where TClass: class {
        List<TClass>     list  = ReadListFromString<TClass>( json );
        if ( list == null ) { return null; }
        var     dictionary      = new Dictionary<TKey, TClass>();
        foreach( var item in list ) {
            var     id  = ReflectUti.GetField<TKey>( typeof( TClass ), item, fieldId, default( TKey ) )  ;
            dictionary[ id ]    = item  ;
            }
        return              dictionary;
        }

    public static T     ReadFromString<T>( string JSon )  where T : class {
        return (T)ReadFromString( JSon, typeof( T ) );}
    /// <summary>
    /// Blank text gives null; otherwise the root is read as type, or as the type named in its sType
    /// member.
    /// </summary>
    public static Object    ReadFromString( string JSon, Type type ) {
        if ( StringUti.IsNull( JSon ) ) { return null; }
        using( SerializeJSonReader jsr = new SerializeJSonReader( JSon ) ) {
            return jsr.Read( null, type );    }   }
    /// <summary>
    /// The root must carry sType, since Read(name) has no other source for the type.
    /// </summary>
    public static Object    ReadFromString( string JSon )  {
        using( SerializeJSonReader jsr = new SerializeJSonReader( JSon ) ) {
            return jsr.Read( null );    }   }
    public static string UnescapeString( string s ) {
        if (StringUti.IsNull(s)) { return string.Empty; }
        
        StringBuilder   sb              = new StringBuilder();
        for( int i = 0; i < s.Length; ++ i ) {
            char    c = s[ i];
            if ( c == '\\' && i < s.Length-1 ) {
                string  escape  = s.Substring( i, 2 );
                switch( escape ) {
                    case  "\\t":    sb.Append( '\t' )    ;  break;
                    case  "\\n":    sb.Append( '\n' )    ;  break;
                    case  "\\r":    sb.Append( '\r' )    ;  break;
                    case  "\\f":    sb.Append( '\f' )    ;  break;
                    case  "\\b":    sb.Append( '\b' )    ;  break;
                    case  "\\\"":   sb.Append( '\"' )    ;  break;
                    case  "\\'":    sb.Append( '\'' )    ;  break;
                    case  "\\\\":   sb.Append( '\\' )    ;  break;
                    case  "\\/":    sb.Append( '/' )     ;  break;
                    case  "\\u":
                        int     code;
                        if ( i + 6 <= s.Length && int.TryParse( s.Substring( i + 2, 4 ), NumberStyles.HexNumber, CultureInfo.InvariantCulture, out code ) ) {
                            sb.Append( (char)code );
                            // Together with the ++i below and the loop's own step, this moves i
                            // six places, past the whole escape.
                            i   += 4;   }
                        else {
                            sb.Append( escape );    }
                        break;
                    default:        sb.Append( escape )  ;  break;
                    }
                // Skip the escape's second character.
                ++ i;
                continue    ;   }
            sb.Append( c ); }
        return  sb.ToString();  }
    }
