using System;
using System.IO;
using System.Collections;

namespace Telerik.RadSpellUtils.Dictionary
{
	/// <summary>
	/// Words are stored in one list: dictionary words in load order, grouped by length, then the
	/// custom words from customWordStart on, sorted with the comparer. wordIndexByLength maps a
	/// length L to its first index, so the range for L is [index[L], index[L+1]).
	/// </summary>
	internal class EditDistanceDictionary : SpellDictionary
	{
		internal EditDistanceDictionary( int editDistance )
		{
			this.editDistance = editDistance;
			InitialiseMatrix();
		}
		
		#region member variables
		//extra rows and columns allocated for the matrix
		private const int MatrixPadding = 3;
		//Matrix used by the EditDistance algorithm.
		private int[][] matrix;
		//The maximum edit distance(used for matches)
 		private int editDistance;		
		//index of the first custom word
		internal int customWordStart = 0;
		//hashtable which contains index of the first word for each string length
		internal Hashtable wordIndexByLength = new Hashtable();
		//maximum word length
		internal int maxWordLength = 1;
		//counter used internally to index the wordIndexByLength hashtable
		private int wordCounter = 0;
		//contains the length of the current word
		private int savedLength = -1;
		internal System.Collections.ArrayList words = new System.Collections.ArrayList();
		protected WordComparer comparer = new WordComparer();
		#endregion

		
			
		#region Dictionary loading

		internal override void Load( System.IO.TextReader stream, ICustomDictionarySource customDictionary )
		{
			// Order matters here. Dictionary words must come first so customWordStart marks the
			// boundary. Only the custom range is sorted, because sorting the whole list would
			// break the length grouping. FinalizeIndex runs last because it reads customWordStart.
			LoadDictionaryWords( stream );
			
			this.customWordStart = this.words.Count;
					
			LoadCustomDictionary( customDictionary );
			this.words.Sort( this.customWordStart, this.words.Count - this.customWordStart, this.comparer );
			FinalizeIndex();
			if( 0 == words.Count )
				throw new ArgumentException("No dictionary loaded.  Set the DictionaryPath property before spellchecking.");
		}

		#endregion

		#region Word adding

		private void InitialiseMatrix()
		{
			wordCounter = 0;
			savedLength = -1;
			wordIndexByLength.Clear();
			wordIndexByLength.Add(0,0);
			words.Clear();
		}

		protected override void AddDictionaryWord( string []wordComponents )
		{
			string word = wordComponents[0];
			int length = word.Length;
			words.Add( word );
			if( length > maxWordLength ) maxWordLength = length;

			//if the length is different then we store it in the hashtable
			if( savedLength != length )
			{
				// Lengths must arrive grouped. If a length shows up again after a different one,
				// Hashtable.Add throws.
				wordIndexByLength.Add( length, wordCounter );
				// Smaller lengths with no words get the current index, giving them empty ranges.
				// For example, "a","cat" gives 1→0, 3→1 and a filled 2→1.
				FillLengthIndex( length, wordCounter );
			}
			wordCounter++;
			this.savedLength = word.Length;
		}

		//we store a list of all words only once. The offset in the array where a certain word length starts is in the hashtable wordIndexByLength.
		internal void FillLengthIndex( int length, int wordCounter )
		{
			length--;
			while( !wordIndexByLength.Contains( length ) )
			{
				wordIndexByLength.Add( length, wordCounter );
				length--;
			}
		}

		//This method is called after all words are loaded. It finishes the initialization of the hashtable and the matrix
		internal void FinalizeIndex()
		{
			// Index 0 and the entry past the longest length both point at customWordStart. The top
			// length's range then ends where the custom words begin.
			this.wordIndexByLength[0] = this.customWordStart;
			if( this.wordIndexByLength.Count != 1 )
				this.wordIndexByLength.Add( maxWordLength + 1, this.customWordStart );
			
			// This is sized for the longest word plus slack, so CalculateEditDistance rarely has
			// to reallocate.
			CreateMatrix( maxWordLength + this.editDistance + MatrixPadding );
		}
		
		private void CreateMatrix( int maxDimension )
		{
			matrix = new int[maxDimension][];
			//we create the matrix rows
			for( int i = 0; i < maxDimension; i++ )
				//The matrix column count is equal to the matrix rows count
				matrix[i] = new int[maxDimension];
		}
		
		protected override void AddCustomWord( string word )
		{
			words.Add( word );
			// The body sets maxWordLength to word.Length, so this runs at most once. Custom words
			// are never placed in the length ranges.
			while( word.Length > this.maxWordLength )
			{
				int i = this.maxWordLength - 1;
				while( !wordIndexByLength.Contains( i ) )
					wordIndexByLength.Add( i--, this.maxWordLength );
				this.maxWordLength = word.Length;
			}
		}
		#endregion

		#region Suggestion methods

		internal override string[] GetSuggestions( string word )
		{
			// A word longer than every stored word by more than editDistance cannot match.
			if( ( word.Length - this.editDistance ) > this.maxWordLength ) 
				return new string[0];
			
			word = word.ToLower();
			System.Collections.ArrayList suggestions = new ArrayList();

			// The length window is [len-editDistance, len+editDistance+1), with the bottom clamped
			// to 1 and the top to maxWordLength + 1. For example, editDistance 2 and length 6 give
			// 4..9.
			int diff = 1;
			if( ( word.Length - this.editDistance ) > 0 )
				diff = word.Length - this.editDistance;

			int endIndex;
			
			if( ( word.Length + this.editDistance + 1 ) > this.maxWordLength )
				endIndex = this.maxWordLength + 1;
			else
				endIndex = word.Length + this.editDistance + 1;
			
			if( !this.wordIndexByLength.Contains( diff ) || !this.wordIndexByLength.Contains( endIndex ) )
				return new string[0];

			AddMatchingWords( word, suggestions, (int)this.wordIndexByLength[ diff ], (int)this.wordIndexByLength[ endIndex ] - 1 );
			// Custom words sit outside the length index, so they are always scanned in full.
			AddMatchingWords( word, suggestions, this.customWordStart, this.words.Count - 1 );
			
			if( suggestions.Count > 0 )
				return (string[])suggestions.ToArray( typeof( string ) );
			
 			return new string[0];
		}

		private void AddMatchingWords( string word, ArrayList suggestions, int startIndex, int endIndex )
		{
			for( int i = startIndex; i <= endIndex; i++ )
				if( this.CalculateEditDistance( word, ( (string)this.words[ i ] ).ToLower() ) <= this.editDistance )
					suggestions.Add( this.words[ i ] );
		}

		#endregion
		
		#region Word checking
		
		internal override bool IsKnownWord( string word )
		{
			// A length with no entry, or whose next length has none, is reported unknown without
			// searching.
			if( !this.wordIndexByLength.Contains( word.Length ) || !this.wordIndexByLength.Contains( word.Length + 1 ) )
				return false;
			
			if( this.CheckWordLinear( word ) )
				return true;
				
			//the word is checked also without a trailing possessive 's
			if( word.Length >= 2 && word.EndsWith( "'s" ) )
			{
				word = word.Substring( 0, word.Length - 2 );
				if( this.CheckWordLinear( word ) )
					return true;
			}
			
			return false;
		}
		
		private bool CheckWordLinear( string word )
		{
			int count = ( this.words.Count - this.customWordStart );
			// Only the first character is lowered, so "Hello" becomes "hello" while the remaining
			// letters keep their case.
			string lowerFirst = word.ToLower()[0].ToString() + word.Substring( 1, word.Length - 1 );
			int start = (int)this.wordIndexByLength[ word.Length ];
			int lengthCount = (int)wordIndexByLength[ word.Length + 1 ] - (int)this.wordIndexByLength[ word.Length ];
		
			// BinarySearch needs each length range ordered by the comparer. Load sorts only the
			// custom range, so the word list must already be in that order.
			if( this.words.BinarySearch( start, lengthCount, word, this.comparer ) >= 0 )
				return true;

			if( this.words.BinarySearch( start, lengthCount, word.ToLower(), this.comparer ) >= 0
				|| this.words.BinarySearch( start, lengthCount, lowerFirst, this.comparer ) >= 0 )
				return true;
			
			if( this.words.BinarySearch( this.customWordStart, count, word, this.comparer ) >= 0
				|| this.words.BinarySearch( this.customWordStart, count, word.ToLower(), this.comparer ) >= 0
				|| this.words.BinarySearch( this.customWordStart, count, lowerFirst, this.comparer ) >= 0 )
				return true;

			return false;
		}
		
		#endregion
		
		/// <summary>
		/// Method used to calculate the "distance" between two strings
		/// </summary>
		/// <param name="first">The first string</param>
		/// <param name="second">The second string</param>
		/// <returns>An integer value reprezenting the edit distance between the two strings</returns>
		/// <remarks>
		/// If the strings are equal the value will be 0. The greater the value, the different the strings are.
		/// </remarks>
		protected internal int CalculateEditDistance( string first, string second )
		{
			// This is the Levenshtein distance; for example, "cat" vs "cut" gives 1. The matrix is
			// shared per instance, so calls must not overlap.
			int rows = first.Length;
			int columns = second.Length;
			
			//dimension - the dimension of the current comparison matrix.
			int dimension = columns; 
			if( dimension < rows )
				dimension = rows;
			// Grow the matrix, keeping the same slack, when a word is longer than the current
			// size.
			if( dimension >= matrix.Length )
				CreateMatrix( dimension + MatrixPadding + this.editDistance );
			
			//initialise the rows of the matrix
			for( int i = 0; i <= columns; i++ )
				matrix[ 0 ][ i ] = i;

			//initialise column values of the matrix
			for( int i = 0; i <= rows; i++ )
				matrix[ i ][ 0 ] = i;
			
			for( int i = 1; i <= rows; i++ )
			{
				//We go from left to right, and initialise the cells one by one
				for( int j = 1; j <= columns; j++ )
				{
					//T[i-1][j] + 1 (this is the delete operation)
					int deleteCost = matrix[ i - 1 ][ j ] + 1; 
					
					//T[i][j - 1] + 1 (this is the insert operation)
					int insertCost = matrix[ i ][ j - 1 ] + 1; 
					
					//T[i - 1][j - 1] + { 1 is the strings are different, 0 if they are equal}
					int editCost = matrix[ i - 1 ][ j - 1 ] + ( first[i - 1] == second[j - 1] ? 0 : 1 ); 

					if( deleteCost < insertCost )
						matrix[ i ][ j ] = deleteCost < editCost ? deleteCost : editCost;
					else
						if( insertCost < editCost )
							matrix[ i ][ j ] = insertCost;
						else
							matrix[ i ][ j ] = editCost;
				}
			}
			// An empty side yields the other string's length, e.g. "" vs "abc" gives 3.
			return matrix[ rows ][ columns ];
		}
	}
}
