/*
 * Suggests spellings by phonetic key rather than by scanning a length window. While loading, each
 * word is filed in two hashtables under its two keys: dictionary lines supply the keys, and for
 * custom words the phonetisizer computes them. The base class still records each word for exact
 * lookups. GetSuggestions computes both keys for the misspelled word, collects every distinct word
 * filed under either key in either table, sorts them, and keeps only the ones nearest by edit
 * distance.
 */
using System;
using System.Collections;

namespace Telerik.RadSpellUtils.Dictionary
{
	internal class PhoneticDictionary : EditDistanceDictionary
	{
		/// <summary>
		/// Starting cap on the minimum distance in FindClosestWords; if every candidate is 5 or
		/// more edits away, the words at distances 5 and 6 are returned.
		/// </summary>
		private const int MaximumMatchingWords = 5;
		private const int MaximumDistanceInHashtable = 4;

		private Hashtable suggestionByPhonetics = new Hashtable();
		private Hashtable phoneticsBySuggestion = new Hashtable();
		
		private TextBufferOwner phonetisizer = new TextBufferOwner();
		
		/// <summary>
		/// Edit distance 1 only sizes the base matrix here, since suggestions are filtered by
		/// FindClosestWords.
		/// </summary>
		internal PhoneticDictionary() : base( 1 ) {}

		internal override string[] GetSuggestions( string word )
		{
			string basePhonetisizedWord = phonetisizer.Phonetisize( word, false );
			string constructiveWord = phonetisizer.Phonetisize( word, true );
			ArrayList computablePhonetisizedWords = new ArrayList();

			// Both keys are looked up in both tables, because a word is filed under its second key
			// only in phoneticsBySuggestion.
			AddMatchingWords( computablePhonetisizedWords, basePhonetisizedWord );
			if( basePhonetisizedWord != constructiveWord )
				AddMatchingWords( computablePhonetisizedWords, constructiveWord );

			computablePhonetisizedWords.Sort( this.comparer );
			return FindClosestWords( word.ToLower(), computablePhonetisizedWords.ToArray( typeof( string ) ) as string [] );
		}

		private void AddMatchingWords( ArrayList destinationList, string phoneticKey )
		{
			AddUniqueWords( destinationList, GetWordList( suggestionByPhonetics, phoneticKey ) );
			AddUniqueWords( destinationList, GetWordList( phoneticsBySuggestion, phoneticKey ) );
		}

		private void AddUniqueWords( ArrayList destinationList, ArrayList sourceList )
		{
			foreach( object word in sourceList )
				if( !destinationList.Contains( word ) )
					destinationList.Add( word );
		}

		private ArrayList GetWordList( Hashtable sourceHashtable, object key )
		{
			if( sourceHashtable.Contains( key ) )
				return (ArrayList)sourceHashtable[ key ];
			else
				return new ArrayList();
		}

		/// <summary>
		/// Dictionary lines must supply at least three components: the word and then its two keys.
		/// </summary>
		protected override void AddDictionaryWord( string[] wordComponents )
		{
			string wordToAdd = wordComponents[ 0 ];
			string suggestionKey = wordComponents[ 1 ];
			string phoneticKey = wordComponents[ 2 ];

			PopulateHashTables( wordToAdd, suggestionKey, phoneticKey );
			
			base.AddDictionaryWord( wordComponents );
		}

		private void PopulateHashTables( string wordToAdd, string suggestionKey, string phoneticKey )
		{
			// A word longer than four characters with both keys empty stops loading with
			// IncompatibleLanguageException.
			if( suggestionKey == String.Empty && phoneticKey == String.Empty && wordToAdd.Length > MaximumDistanceInHashtable )
				throw new IncompatibleLanguageException();
		
			AddWordToHashtable( suggestionByPhonetics, wordToAdd, suggestionKey );
			
			// When the keys are equal the second table is skipped; a lookup by that key still
			// finds the word in the first table.
			if( suggestionKey != phoneticKey )
				AddWordToHashtable( phoneticsBySuggestion, wordToAdd, phoneticKey );
		}
		
		private void AddWordToHashtable( Hashtable targetHashtable, string wordToAdd, object key )
		{
			ArrayList wordList = null;
			
			if( targetHashtable.Contains( key ) )
				wordList = (ArrayList)targetHashtable[ key ];
			else
			{
				wordList = new ArrayList();
				targetHashtable[ key ] = wordList;
			}
			wordList.Add( wordToAdd );
		}

		protected override void AddCustomWord( string word )
		{
			string words = phonetisizer.Phonetisize( word, false );
			string phoneticWords = phonetisizer.Phonetisize( word, true );
			
			PopulateHashTables( word, words, phoneticWords );

			base.AddCustomWord( word );
		}

		internal string [] FindClosestWords( string sourceWord, string [] candidates )
		{
			int minimumDistance = MaximumMatchingWords;
			Hashtable wordsByDistance = new Hashtable();

			for( int current = 0; current < candidates.Length; current++ )
			{
				string candidate = candidates[ current ];
				// sourceWord arrives lower-cased while candidates keep their stored case, and case
				// differences count as edits. For example, distances 2, 3, 3 and 7 give a minimum
				// of 2, so the words at 2 and 3 are returned in their sorted order.
				int distance = CalculateEditDistance( sourceWord, candidate );

				if( distance < minimumDistance )
					minimumDistance = distance;

				AddWordToHashtable( wordsByDistance, candidate, distance );
			}

			ArrayList closestWords = GetWordList( wordsByDistance, minimumDistance );
			closestWords.AddRange( GetWordList( wordsByDistance, minimumDistance + 1 ) );
			return (string[])closestWords.ToArray( typeof( string ) );
		}
	}

	internal class IncompatibleLanguageException : ApplicationException
	{
		internal IncompatibleLanguageException()
			: base( "This language is incompatible with the phonetic spell check provider.  Please use the edit distance spell provider by setting the SpellCheckProvider property to SpellCheckProvider.EditDistanceProvider ." )
		{
		}
	}
}
