''' <summary>
''' Special flags to configure the FileParsingMessageSource class
''' </summary>
''' 
''' <remarks>
''' A common way to parse files is to check for lines that begin with specified text,
''' then run a RegEx match for processing at that location. Simply build the 
''' list of start strings with ParsingType.StartText and the RegEx itself with
''' ParsingType.RegularExpression. (Custom parsing functions for each will
''' still work)
''' </remarks>
Public Enum ParsingType
  ''' <summary>
  ''' Build one or more custom strings to detect a line break before special multiple breaks 
  ''' </summary>
  LineBreak = 1

  ''' <summary>
  ''' Add one or more regular expression strings to the parse list - must be inside ^...$!
  ''' </summary>
  RegularExpression = 98

  ''' <summary>
  ''' Build one or more custom strings to detect the beginning of a message
  ''' with StartStringList.Add or create a function with the signature of
  ''' ParseNextFunction. Parsing happens through the ParseNext event.
  ''' </summary>
  Custom = 99

End Enum

''' <summary>
''' Custom function used to locate the next message in a character buffer
''' </summary>
Public Delegate Function ParseNextFunction(ByVal Chars() As Char, ByVal StartLoc As Integer, ByRef NextStart As Integer) As Integer

''' <summary>
''' Specifies the parsing strategy to break the input into string for processsing.
''' </summary>
''' 
''' <remarks>
''' Strings sent by this class are processed to provide a string to the
''' IMessageParser implementation.
'''
''' If a Custom parsing with a ParseMessage function is used, 
''' be use to set the queue or to return remaining
''' characters. 
'''   shared strings:  Simply add any shared text to the QueueCharacters 
'''     routine to be send along with the message. This is useful if 
'''     starting characters are used to identify the messages and need 
'''     to be preserved (e.g. XML header)
'''   Completed Messages: Extract messages from the StartStringsCollection
'''     using the QueueCharacters method and remove from remaining string.
'''   Incomplete or nonstarting Message: This can be left entirely in
'''     the queue or left as remaining characters -  it is up to the
'''     application.
''' </remarks>
<Flags()> _
Public Enum ParsingStreamReaderFlags
  ''' <summary>
  ''' Each value is a single bit, so any combination is distinct. For example, RequireExplicitStart
  ''' Or ReadSingleChars = 5, and all three together = 7. None means none of these behaviours. Test
  ''' a flag with And against its value, never by equality.
  ''' </summary>
  None = 0

  ''' <summary>
  ''' Specifies that Messages must be begin with a code delineator
  ''' </summary>
  ''' <remarks>
  ''' If you wish to parse text files, use this so that the incomplete message at the end
  ''' will remain in the file for a later call to Parse. Most efficient with single 
  ''' start string (e.g. Chr(2) )
  ''' </remarks>
  RequireExplicitStart = 1

  ''' <summary>
  ''' Do not return incomplete queues
  ''' </summary>
  ''' <remarks>Lets you completely ignore incomplete sequences.</remarks>
  QueueFinalChars = 2


  ''' <summary>
  ''' By default this class reads the entire source string until
  ''' alll resultant messages are processed. ReadSingleChars forces the
  ''' parser to process one character at a time. This can be used to
  ''' process messages when a network stream is closed (open the stream with the 
  ''' neAdaptSource flag, all data processing during ReceiveTimeOut can be completed
  ''' before resuming the state machine.
  ''' </summary>
  ReadSingleChars = 4
End Enum
