/*
 * Keeps two parallel text buffers that share one maximum length. Text can go to both buffers at
 * once or to each one separately. Whatever would pass the cap is cut off silently, with no error.
 * The owner supplies the starting capacity of both builders, and AreBuffersFull reports when both
 * have reached the cap.
 */
using System . Collections . Generic ;
using System . Text ;

namespace Telerik . RadSpellUtils
{
	internal class BoundedTextBuffer
	{
		int _maxLength ;

TextBufferOwner _owner ;
		StringBuilder _primary = null;
		StringBuilder _secondary = null;

internal BoundedTextBuffer ( int maxLength , TextBufferOwner owner )
{
	this . _maxLength = maxLength ;
	this . _owner = owner ;
	this . _primary = new StringBuilder ( owner . GetInitialCapacity ( ) ) ;
	this . _secondary = new StringBuilder ( owner . GetInitialCapacity ( ) ) ;
}

internal void Append ( char value )
{
	this . AppendPrimary ( value ) ;
	this . AppendSecondary ( value ) ;
}

internal void Append ( char primary , char secondary )
{
	this . AppendPrimary ( primary ) ;
	this . AppendSecondary ( secondary ) ;
}

/// <summary>
/// A character is appended only while the buffer is below the cap, so at the cap further characters
/// are dropped.
/// </summary>
internal void AppendPrimary ( char value )
{
	if ( this . _primary . Length < this . _maxLength )
		this . _primary . Append ( value ) ;
}

internal void AppendSecondary ( char value )
{
	if ( this . _secondary . Length < this . _maxLength )
		this . _secondary . Append ( value ) ;
}

internal void Append ( string value )
{
	this . AppendPrimary ( value ) ;
	this . AppendSecondary ( value ) ;
}

internal void Append ( string primary , string secondary )
{
	this . AppendPrimary ( primary ) ;
	this . AppendSecondary ( secondary ) ;
}

internal void AppendPrimary ( string value )
{
	// The string is truncated to the space that remains. For example, with a max of 5, "abc"
	// already held and "defg" passed in, remaining is 2 and only "de" is appended. remaining
	// cannot go negative, because no append takes a buffer past the cap.
	int remaining = this . _maxLength - this . _primary . Length ;
	if ( value . Length <= remaining )
		this . _primary . Append ( value ) ;
	else
		this . _primary . Append ( value . Substring ( 0 , remaining ) ) ;
}

internal void AppendSecondary ( string value )
{
	int remaining = this . _maxLength - this . _secondary . Length ;
	if ( value . Length <= remaining )
		this . _secondary . Append ( value ) ;
	else
		this . _secondary . Append ( value . Substring ( 0 , remaining ) ) ;
}

internal string GetPrimaryText() { return this . _primary . ToString ( ) ; }

internal string GetSecondaryText() { return this . _secondary . ToString ( ) ; }

/// <summary>
/// This is true only when both buffers have reached the cap. If only one buffer is full, it returns
/// false.
/// </summary>
internal bool AreBuffersFull() { return this . _primary . Length >= this . _maxLength && ! ( this . _secondary . Length < this . _maxLength ) ; }
	}
}
