using System                  ;
using System.ComponentModel   ;
using System.Runtime.InteropServices ;
using Elrevia.Vcl             ;
using Elrevia.Vcl.Units       ;

namespace LorlaRel.NDK
{
    /// <summary>
    ///   Embedded Tokenizer.
    /// </summary>
    public partial class TGIS_Tokenizer : IDisposable
    {
        internal TStrings results ;
        internal String   doubledQuote;
        internal String   quoteChar; 
        protected internal bool Disposed_ ;
        ///<summary>
        ///   Create a tokenizer object.
        ///</summary>
        public TGIS_Tokenizer(
        )
        {
            results       = new TStringList() ;
        }

        /// <summary>
        /// Trims the token. With quoteChar set, only doubled quotes collapse, since ExecuteEx
        /// already removed the outer ones; otherwise matching outer ' or " are stripped and their
        /// doubles collapsed, and a lone quote becomes "".
        /// </summary>
        internal String UnquoteToken( String t )
        {
            String res ;

            res = SysUtils.Trim( t ) ;
            if ( StrLen( res ) != 0 ) {
                if ( StrLen( quoteChar ) != 0 ) {
                    res = SysUtils.StringReplace( res, doubledQuote, quoteChar, TReplaceFlags.rfReplaceAll );
                }
                else {
                    if ( res[0] == res[StrLen(res)-1] ) {
                        if ( res[0] == '\'' ) {
                            res = StrCopy( res, 2, StrLen( res ) -2 );
                            res = SysUtils.StringReplace( res, "''", "'", TReplaceFlags.rfReplaceAll );
                        }
                        else if ( res[0] == '"' ) {
                            res = StrCopy( res, 2, StrLen( res ) -2 );
                            res = SysUtils.StringReplace( res, "\"\"", "\"", TReplaceFlags.rfReplaceAll );
                        }
                    }
                }
            }
            return res ;
        }

    #region Properties

        /// <summary>
        ///    Return the reference to the result.
        /// </summary>
        [ Browsable( false ) ]
        public TStrings Result {
            // Same list on every call; Execute and ExecuteEx clear it first.
            get { return results ;}

        }
    #endregion //Properties

    #region Public Methods

        /// <summary>
        ///    Dispose an object.
        /// </summary>
        public virtual void Dispose(
        )
        {
            if ( !Disposed_ ) {
                // FreeObject takes a ref object, so the field goes through a local and is written
                // back; Disposed_ frees only once.
                object obj = results ;
                Units.GisDefs.FreeObject( ref obj );
                results = obj as TStrings ;
                Disposed_ = true;
            }
        }

        /// <summary>
        ///    Parse string and store result.
        /// </summary>
        /// <param name="_str">
        ///    text to be parsed
        /// </param>
        /// <param name="_delims">
        ///    delimiters set
        /// </param>
        /// <param name="_quotes">
        ///    if true, then delim inside quote will be ignored - only for backward compatibility,
        ///    should be always true
        /// </param>
        public void Execute(
            String _str,
            Char[]  _delims,
           [DefaultParameterValue(false)]  bool    _quotes
        )
        {
            bool      add_w, in_str, skip ;
            int       i, j  ;
            Char      ch    ;
            int       wordStart, wordLen ;
            String    str2 ;

            add_w     = false ;
            results.Clear() ;
            // Reset before parsing, as UnquoteToken reads it; empty selects the outer-quote
            // stripping mode.
            quoteChar    = "" ;
            doubledQuote = "" ;

            str2  = SysUtils.Trim( _str );
            in_str    = false ;
            wordLen   = 0     ;
            wordStart = 0     ;
            for (  i = 1 ; i <= StrLen(str2) ; i ++){
                ch = str2[i-1]  ;

                if ( _quotes && ( ch == '"' ) ) {
                    in_str    = !( in_str ) ;
                }

                // A delimiter right after another is skipped, so runs collapse: "a,,b" gives
                // "a","b".
                if ( add_w ) {
                    skip = false ;
                    // With null delimiters the whole trimmed line is one token.
                    for (  j = 0 ; j <= ( _delims != null ? _delims.Length : 0 ) - 1 ; j ++){
                        if (  ch == _delims[j] ) {
                            skip = true ;
                            break ;
                        }
                    }
                    if ( skip ) {
                        continue ;
                    }
                }

                add_w = false ;
                for (  j = 0 ; j <= ( _delims != null ? _delims.Length : 0 ) - 1 ; j ++){
                    if (  ch == _delims[j] ) {
                        // Inside double quotes a delimiter stays part of the word.
                        if ( _quotes & in_str ) {
                            break ;
                        }

                        add_w = true ;
                        break ;
                    }
                }

                if ( add_w ) {
                    // wordStart is 1-based; a leading delimiter arrives with wordLen 0 and adds
                    // one empty token, so ",a" gives "","a".
                    results.Add( UnquoteToken( StrCopy ( str2, wordStart, wordLen ) ) ) ;
                    wordLen = 0 ;
                }
                else {
                    if ( wordLen == 0 ) {
                        wordStart = i ;
                    }

                    wordLen ++ ;
                }
            }

            // A trailing delimiter adds nothing: "a," gives just "a".
            if ( wordLen > 0 ) {
                results.Add( UnquoteToken( StrCopy( str2, wordStart, wordLen ) ) ) ;
            }
        }

	    

	    /// <summary>
	    /// Execute analysis of CSV line. In case of errors, the result collection
	    /// is not cleared : no error will be returned: developer will receive "almost"
	    /// good results.
	    /// </summary>
	    /// <param name="_str">
	    /// Line to be parsed
	    /// </param>
	    /// <param name="_delim">
	    /// Delimiter to be used
	    /// </param>
	    /// <param name="_quote">
	    /// Quote to be used
	    /// </param>
   public void ExecuteEx( String _str, [DefaultParameterValue(',')] Char _delim, [DefaultParameterValue('"')] Char _quote )
   {
    int  iPos,  iLen, iStart ;
    String token;
    bool bDuplicate;

    results.Clear();

    quoteChar    = _quote.ToString();
    doubledQuote = _quote.ToString() + _quote.ToString();

    iLen = StrLen( _str );
    iPos = 1;

    SkipWhiteSpace( _str, iLen, _delim, ref iPos );

    while ( iPos <= iLen ) {
     if ( _str[iPos-1] == _quote ) {

      // Current Character is a Quote
      iPos ++;
      iStart = iPos;
      bDuplicate = false;
      // Continue parsing the String until end of line or a single Quote;
      // a Quote escaped by another Quote is a valid part of the string
      while ( iPos <= iLen ) {
       if ( _str[iPos-1] != _quote ) {              // Current character is not a Quote
        iPos ++;
       } else {
        // A doubled quote is an escaped quote kept in the token; an unclosed quote takes the rest
        // of the line.
        if ( ( iPos < iLen ) && ( _str[iPos+1-1] == _quote ) ) { // Current character is a Quote and the next character is as well
         iPos += 2;
	   bDuplicate = true;
        } else {
         break;
        }
       }
      }
      // Only tokens holding doubled quotes go through UnquoteToken to collapse them.
      if ( bDuplicate )
       token = UnquoteToken( StrCopy( _str, iStart, iPos - iStart ) );
      else
       token = StrCopy( _str, iStart, iPos - iStart );

      iPos ++;  // Skip terminating Quote
     } else {

      // Current Character is not a Quote (for sure) - it's some other character
      iStart = iPos;
      while ( (iPos <= iLen) && ( _str[iPos-1] != _delim ) )
        iPos ++;

      // IndexPrevByte drops trailing spaces and control characters before the delimiter, but never
      // tabs.
      token = StrCopy ( _str, iStart, IndexPrevByte ( _str, iStart, iPos ) - iStart );
     }
     results.Add( token );

     SkipWhiteSpace( _str, iLen, _delim, ref iPos );
     if ( ( iPos <= iLen ) && ( _str[iPos-1] == _delim ) ) {
      iStart = iPos;
      iStart ++;
      // A delimiter as the last character adds an empty final field: "a," gives "a","".
      if ( iStart > iLen )
       results.Add( "" );

      // Moves past the delimiter and any whitespace; a delimiter right after yields an empty
      // field, so "a,,b" gives "a","","b".
      SkipNextWhiteSpace( _str, iLen, _delim, ref iPos );
     }
    }
   }


    #endregion //Public Methods

    #region Private Methods

    private static int StrLen( String s ) {
      if ( s == null )
        return 0;
      return s.Length;
    }

    /// <summary>
    /// 1-based copy clamped to the string, returning "" when nothing remains: ("abc",2,5) gives
    /// "bc".
    /// </summary>
    private static String StrCopy( String s, int index, int count ) {
      int len = StrLen( s );

      if ( index < 1 )
        index = 1;
      if ( count > len - index + 1 )
        count = len - index + 1;
      if ( count <= 0 )
        return "";

      return s.Substring( index - 1, count );
    }

    private static void SkipWhiteSpace( String s, int sLen, Char delim, ref int i ) {
      // Skips characters 1..32; with a tab delimiter tabs are kept, so empty tab-separated fields
      // are not swallowed.
      if ( delim != '\t' ) {
        while ( (i <= sLen) && ((s[i-1] < 128) && (s[i-1] >= 1) && (s[i-1] < 33)) )
          i ++;
      } else {
        while ( (i <= sLen) && ((s[i-1] < 128) && (s[i-1] >= 1) && ((s[i-1] < 9) || (s[i-1] >= 10) && (s[i-1] < 33))) )
          i ++;
      }
    }

    private static void SkipNextWhiteSpace( String s, int sLen, Char delim, ref int i ) {
     if ( delim != '\t' ) {
        do {
          i ++;
        } while ( (i <= sLen) && ((s[i-1] < 128) && (s[i-1] >= 1) && (s[i-1] < 33)) );
     } else {
        do {
          i ++;
        } while ( (i <= sLen) && ((s[i-1] < 128) && (s[i-1] >= 1) && ((s[i-1] < 9) || (s[i-1] >= 10) && (s[i-1] < 33))) );
     }
    }

    /// <summary>
    /// Returns the position just past the last character in [i1,i2) that is not 1..32 (tab
    /// excepted), or i1 if none.
    /// </summary>
    private static int IndexPrevByte( String s, int i1, int i2 ) {
      int i;

      i = i2;
      while ( (i > i1) && ((s[i - 1 - 1] < 128) && (s[i - 1 - 1] >= 1) && ((s[i - 1 - 1] < 9) || (s[i - 1 - 1] >= 10) && (s[i - 1 - 1] < 33))) )
        i --;

      return i;
    }
    #endregion  //Private Methods
    }
}
