Imports System.Web

Namespace Settings
    Public Class MetaTag

        Private _Refresh As Integer
        Private _Location As String = ""
        Private _Title As String = ""
        Private _Description As String = ""
        Private _Keyword As String = ""
        Private _Abstract As String = ""
        Private _Author As String = ""
        Private _Copyright As String = ""
        Private _Revisit As Integer
        Private _Robots As Integer
        Private _Expire As Integer

#Region " Load Data "

        ''' <summary>
        ''' Write locks for keyword, description and title. Once a lock holds Permanent, the
        ''' matching setters return False without changing anything.
        ''' </summary>
        Private tKey As appendOps = appendOps.AllowWrite
        Private tDesc As appendOps = appendOps.AllowWrite
        Private tTitle As appendOps = appendOps.AllowWrite

        ''' <summary>
        ''' Its tDesc and tKey parameters hide the lock fields of the same names, so this method
        ''' neither reads nor changes any lock. It applies no length limits and does not set Title.
        ''' </summary>
        Public Sub LoadMeta(ByVal tDesc As String, ByVal tKey As String, ByVal tAbstract As String, ByVal tAuthor As String, ByVal tCopy As String, tRevisit As Integer, ByVal tRobots As Integer, ByVal tExpire As Integer, ByVal tRefresh As Integer, ByVal tLocation As String)
            _Description = tDesc
            _Keyword = tKey
            _Abstract = tAbstract
            _Author = tAuthor
            _Copyright = tCopy
            _Revisit = tRevisit
            _Robots = tRobots
            _Expire = tExpire
            _Refresh = tRefresh
            _Location = tLocation
        End Sub

#End Region

#Region " Accessors "

        Public ReadOnly Property Refresh() As Integer
            Get
                Return _Refresh
            End Get
        End Property

        Public ReadOnly Property Location() As String
            Get
                Return _Location
            End Get
        End Property

        Public ReadOnly Property Title() As String
            Get
                Return _Title
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return _Description
            End Get
        End Property

        Public ReadOnly Property Keyword() As String
            Get
                Return _Keyword
            End Get
        End Property

        Public ReadOnly Property Abstract() As String
            Get
                Return _Abstract
            End Get
        End Property

        Public ReadOnly Property Author() As String
            Get
                Return _Author
            End Get
        End Property

        Public ReadOnly Property Copyright() As String
            Get
                Return _Copyright
            End Get
        End Property

        Public ReadOnly Property Revisit() As Integer
            Get
                Return _Revisit
            End Get
        End Property

        Public ReadOnly Property Robots() As String
            Get
                ' 0 gives "FOLLOW, INDEX", 1 gives "FOLLOW", 2 gives "INDEX", and any other number
                ' gives an empty string.
                Select Case _Robots
                    Case 0
                        Return "FOLLOW, INDEX"
                    Case 1
                        Return "FOLLOW"
                    Case 2
                        Return "INDEX"
                    Case Else
                        Return ""
                End Select
            End Get
        End Property

        Public ReadOnly Property Expire() As Date
            Get
                ' Computed from the current time on every read. With _Expire at 7, each read
                ' returns seven days from that moment, so two reads can differ.
                Return Now.AddDays(_Expire)
            End Get
        End Property

        ''' <summary>
        ''' The lock is replaced by Force before the write decision. ForceWrite always writes; other
        ''' modes write only when no keyword is set, and otherwise return False, yet a Permanent
        ''' request still locks. Words over 80 characters are cut to the first 80, and aWord must
        ''' not be Nothing.
        ''' </summary>
        Public Function SetKeyword(ByVal aWord As String, Optional ByVal Force As appendOps = appendOps.AllowWrite) As Boolean
            If tKey = appendOps.Permanent Then Return False
            tKey = Force
            If Force = appendOps.ForceWrite Then
                If aWord.Length > 80 Then
                    _Keyword = aWord.Substring(0, 80)
                Else : _Keyword = aWord
                End If
            Else


                If _Keyword.Length <> 0 Then
                    Return False
                Else
                    If aWord.Length > 80 Then
                        _Keyword = aWord.Substring(0, 80)
                    Else : _Keyword = aWord
                    End If
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Appends to the existing keywords with ", " between entries, and the whole result must
        ''' fit in 80 characters. For example, 75 existing characters plus 2 for the separator plus
        ''' a 4-character word make 81, so it returns False and changes nothing. Only the Permanent
        ''' lock is checked.
        ''' </summary>
        Public Function AddKeyword(ByVal aWord As String) As Boolean
            If tKey = appendOps.Permanent Then Return False
            ' Add length check of the existing keyword with the additional Keyword.

            Dim sep As String = If(_Keyword.Length = 0, "", ", ")
            If _Keyword.Length + sep.Length + aWord.Length > 80 Then Return False
            _Keyword = _Keyword & sep & aWord
            Return True
        End Function

        ''' <summary>
        ''' Same rules as SetKeyword with a 250-character limit. ForceWrite overwrites, other modes
        ''' fill only an empty description, and the lock takes Force before that check.
        ''' </summary>
        Public Function SetDescription(ByVal aDesc As String, Optional ByVal Force As appendOps = appendOps.AllowWrite) As Boolean
            If tDesc = appendOps.Permanent Then Return False
            tDesc = Force

            If Force = appendOps.ForceWrite Then
                If aDesc.Length > 250 Then
                    _Description = aDesc.Substring(0, 250)
                Else : _Description = aDesc
                End If
            Else

                If _Description.Length <> 0 Then
                    Return False
                Else
                    If aDesc.Length > 250 Then
                        _Description = aDesc.Substring(0, 250)
                    Else : _Description = aDesc
                    End If
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' No range check; any value is stored and reported as a success.
        ''' </summary>
        Public Function SetRefresh(ByVal tSeconds As Integer) As Boolean
            _Refresh = tSeconds
            Return True
        End Function

        ''' <summary>
        ''' Unlike the other setters, any mode overwrites an existing title, cut to 90 characters.
        ''' Force only sets the lock, which is stored after the write.
        ''' </summary>
        Public Function SetTitle(ByVal aTitle As String, Optional ByVal Force As appendOps = appendOps.AllowWrite) As Boolean
            If tTitle = appendOps.Permanent Then Return False
            If aTitle.Length > 90 Then
                _Title = aTitle.Substring(0, 90)
            Else : _Title = aTitle
            End If
            tTitle = Force
            Return True
        End Function

#End Region

    End Class
End Namespace
