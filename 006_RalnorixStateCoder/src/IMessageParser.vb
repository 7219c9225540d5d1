''' <summary>
''' Interface implemented by classes that parse characters obtained from streams
''' </summary>
''' <remarks>Uses the Queue class rather than Array because Redim Perserve seems to
''' cause big performance problems.</remarks>
Public Interface IMessageParser

  ''' <summary>
  ''' Parse message from a character buffer.
  ''' </summary>
  ''' <param name="que">Collection of strings present on return</param>
  ''' <param name="Chars">Characters to parse.</param>
  ''' <remarks>
  ''' As many messages as possible should be extracted and returned.
  ''' If a matching start but not an entire message is present, the
  ''' parser can either save the character with class-level variables
  ''' or return them.</remarks>
  Sub Parse(ByVal que As Queue, ByRef Chars() As Char)

End Interface
