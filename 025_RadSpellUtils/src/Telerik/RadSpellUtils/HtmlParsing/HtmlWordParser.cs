/*
 * Walks HTML tokens from HtmlTokenizer and forwards markup and text to an HtmlOutputBuffer. It
 * suppresses the content of style and script elements and any text between TagStart and TagEnd
 * tokens. Parse drives the loop, and the output buffer is built with a reference to this parser.
 * The words list that Parse returns holds the TextWords passed through AddWord or AddWordAt,
 * keeping only those that pass isWordNeedChecking. Word positions are derived from wordBuffer, so
 * it must hold the current word's characters when AddWordAt is called.
 */
using System;
using System.Collections;
using System.Text;
using System.Text.RegularExpressions;

using Telerik.RadSpellUtils;
using Telerik.RadSpellUtils.Configuration;

namespace Telerik.RadSpellUtils.HtmlParsing
{
    internal class HtmlWordParser
    {
        internal HtmlWordParser( string text ) : this( text, true, new FragmentIgnoreSettings(new System.Web.UI.StateBag( )) ) {}

        internal HtmlWordParser( string text, bool checkWordsWNumbers ) : this( text, checkWordsWNumbers, new FragmentIgnoreSettings(new System.Web.UI.StateBag( )) ) {}

        internal HtmlWordParser( string text, bool checkWordsWNumbers, FragmentIgnoreSettings ignoreSettings )
        {
            this.text = text;
            this.checkWordsWithNumbers = checkWordsWNumbers;
            this.ignoreSettings = ignoreSettings;
            // chars carries one extra NUL after the text, so index text.Length is valid in it.
            chars = (this.text + System.Convert.ToChar( 0 )).ToCharArray();
            
            output = new HtmlOutputBuffer( this );
            tokenizer = new HtmlTokenizer();
        }

        private HtmlTokenizer tokenizer;

        internal string text;

        //character buffer
        internal char[] chars;

        internal HtmlOutputBuffer output;

        internal bool checkWordsWithNumbers = true;

        internal FragmentIgnoreSettings ignoreSettings = new FragmentIgnoreSettings(new System.Web.UI.StateBag());

        internal ArrayList words = new ArrayList();

        internal StringBuilder wordBuffer = new StringBuilder();

        private HtmlToken lastOpenTag = null;

        /// <summary>
        /// Set after a style or script open tag; text tokens are then held in
        /// ignorableElementsBuffer instead of being sent to output.
        /// </summary>
        bool inIgnorableElement = false;
        bool insideTag = false;

        ArrayList ignorableElementsBuffer = new ArrayList();

        private static String[] IGNORED_ELEMENTS = {"style","script"};

        internal void AddWordAt( int index )
        {
            TextWord t = CreateWord(index);

            AddWord( t );

            ClearWordBuffer();
        }

        internal void ClearWordBuffer() { wordBuffer.Length = 0; }

        internal void AddWord( TextWord word )
        {
            if( isWordNeedChecking( word ) ) words.Add( word );
        }

        internal TextWord CreateWord( int index )
        {
            // index is the position just past the word's last character: with index 10 and buffer
            // "cat" the word starts at 7.
            int wordStart = index - wordBuffer.Length;
            return new TextWord( wordBuffer.ToString(), wordStart );
        }

        private bool isWordNeedChecking(TextWord textWord)
        {
            string text = textWord.Word;

            int i = 0;
            for( ; i < text.Length; i++ )
                if( Char.IsLetter( text[i] ) ) break;

            // A word needs at least one letter; when checkWordsWithNumbers is false it must also
            // contain no digit, so "abc1" is dropped then, while "123" is always dropped.
            if( this.checkWordsWithNumbers || i >= text.Length )
                return i < text.Length;

            //there is a letter in the word, words with numbers are not checked
            for( i = 0; i < text.Length; i++ )
                if( Char.IsDigit( text[i] ) ) break;

            return i == text.Length;
        }

        internal void ResetTokenizer()
        {
            // A new tokenizer is made each time so Parse starts from the beginning of text.
            tokenizer = new HtmlTokenizer();
            tokenizer.Text = this.text;
        }

        internal bool HasNextToken()
        {
            return tokenizer.HasNextToken();
        }

        internal HtmlToken NextToken()
        {
            return tokenizer.NextToken();
        }

        /// <summary>
        /// Returns true if this token is an element that must be
        /// ignored when checking text.
        /// </summary>
        protected bool IsIgnoredTag( HtmlToken token )
        {
            return Array.IndexOf( IGNORED_ELEMENTS, GetTagName( token ) ) != -1;
        }

        internal String GetTokenText( HtmlToken token )
        {
            return token.Text.ToString();
        }

        internal String GetTagName( HtmlToken token )
        {
            // Group 2 is the name after an optional /, ! or ?, lower-cased, so "</Script>" gives
            // "script"; text with no tag gives an empty name.
            System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex( "<(\\/|!|\\?)?(\\w+)[^>]*>" );

            Match m = regex.Match( GetTokenText( token ) );

            return m.Groups[2].Value.ToLower();            
        }

        /// <summary>
        /// Sends the buffered tokens of an ignorable element to the output.
        /// </summary>
        private void doIgnorableCharacter()
        {
            foreach( HtmlToken token in ignorableElementsBuffer ) this.output.AppendToken( token );
            ignorableElementsBuffer.Clear();
        }

        /// <summary>
        /// parses the source text into a list of text words
        /// </summary>
        /// <returns> list of TextWords with the original indices from the source text</returns>
        internal ArrayList Parse()
        {
            ResetTokenizer();

            while( tokenizer.HasNextToken() )
            {
                HtmlToken token = tokenizer.NextToken();

                switch( token.Type )
                {
                    case TokenType.CloseTag:
                        // On the matching close tag the buffered content is discarded and never
                        // reaches output; a close tag with another name instead writes the
                        // buffered tokens out before the buffer is cleared.
                        if( inIgnorableElement && GetTagName( token ) != GetTagName( lastOpenTag ) )
                            doIgnorableCharacter();
                        clearIgnorableElementsBuffer();
                        inIgnorableElement = false;
                        lastOpenTag = null;
                        this.output.AppendToken( token );
                        break;

                    case TokenType.OpenTag:
                        // Tokens buffered since an earlier ignorable open tag are written out,
                        // because a new open tag ends ignoring.
                        doIgnorableCharacter();
                        lastOpenTag = token;
                        inIgnorableElement = false;
                        if( IsIgnoredTag( token ) )
                            inIgnorableElement = true;
                        this.output.AppendToken( token );
                        break;

                    case TokenType.TagStart:
                        insideTag = true;
                        break;

                    case TokenType.TagEnd:
                        insideTag = false;
                        break;

                    default:
                        processText( token );
                        break;
                }
            }

            // Writes out tokens buffered for a style or script element that never closed, then
            // flushes the output buffer.
            doIgnorableCharacter();
            this.output.Flush();
            return this.words;
        }

        private void clearIgnorableElementsBuffer() { ignorableElementsBuffer.Clear(); }

        private void processText( HtmlToken token )
        {
            // Text between TagStart and TagEnd is dropped in both branches.
            if( inIgnorableElement && !insideTag )
                ignorableElementsBuffer.Add( token );
            else if( !insideTag )
                this.output.AppendToken( token );
        }
    }
}
