Imports System.Web
Imports System.IO
Imports System.Web.UI.WebControls
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Reflection

Namespace Data
Partial Public Class Section
#Region " My Class Properties and Variables"
    'Connection String
    Friend Parent As Sections
    Private _Context As InsensitiveHash
    Private _Connection As String = ""

    'Columns from the Element Table
    Private _Title As String = ""
    Private _Name As String = ""

    Private _Code As String = ""
    Private _Value As Int16 = 0
    Private _Link As String = ""
    Private _EditLink As String = ""
    Private _OrderBy As String = ""
    Private _OrderByPlain As String = ""
    Private _TitleField As String = ""
    Private _FromField As String = ""
    Private _SearchField As String = ""
    Private _DescField As String = ""
    Private _ImageField As String = ""
    Private _DefaultIcon As String = ""
    Private _DefaultImage As String = ""
    Private _PortalField As String = ""
    Private _PrintSrc As String = ""
    Private _PanelSrc As String = ""
    Private _XMLSrc As String = ""
    Private _AuthField As String = ""
    Private _IDField As String = ""
    Private _UseTab As Boolean = False
    Private _UseTabIndex As Boolean = False
    Private _RecordStats As Boolean = False
    Private _UseStartDir As Int16 = 0
    Private _GlobalType As Int32 = 0
    Private _ReleaseVal As Int32 = 0
    Private _ConfigTablesID As Int32 = 0
    Private _CacheData As Int32 = 0

    Private _TreeField As String = ""
    Private _ListField As String = ""
    Private _DateField As String = ""
#End Region

#Region " My Constructors"

    Public Sub New()
        _Context = New InsensitiveHash
    End Sub

    Public Overrides Function ToString() As String
        Return _Title
    End Function

    ''' <summary>
    ''' Two sections are equal when EnumValue and Code match; the title and other settings are not
    ''' compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal Obj As Object) As Boolean
        If Not IsNothing(Obj) AndAlso TypeOf Obj Is Section Then
            If CType(Obj, Section).Value = Me.Value And CType(Obj, Section).Code = Me.Code Then Return True
        End If
        Return False
    End Function

    Public Sub New(ByVal aConnection As String, ByRef aContext As InsensitiveHash, ByVal aDR As DataRowView)
        _Connection = aConnection
        ' The section keeps a reference to the caller's context hash, so later changes to it show
        ' up in built links.
        _Context = aContext

        ' Each column must be present. A DBNull value fails the conversion to the field's type,
        ' and the constructor throws.
        _Title = aDR("Title")
        _Name = aDR("Name")

        _Code = aDR("Code")
        _Value = aDR("EnumValue")
        ' ConfigLink is kept as a key into the context hash, not as a URL; links are built from
        ' _Context(_Link).
        _Link = aDR("ConfigLink")
        _EditLink = aDR("EditLink")

        ' Example: "Title DESC" gives _OrderBy " ORDER BY Title DESC" and _OrderByPlain "Title
        ' DESC". An empty value leaves both "".
        If aDR("OrderBy").Length <> 0 Then _OrderBy = " ORDER BY " & aDR("OrderBy") : _OrderByPlain = aDR("OrderBy")
        _TitleField = aDR("TitleField")
        _PortalField = aDR("PortalField")

        _IDField = aDR("IDField")
        _UseTab = aDR("UseCTabID")
        _UseTabIndex = aDR("UseCTabIndex")
        _UseStartDir = aDR("UseStartDir")
        _FromField = aDR("FromField")
        _DescField = aDR("DescField")

        _AuthField = aDR("AuthField")

        _ImageField = aDR("ImageField")
        _DefaultIcon = aDR("DefaultIcon")

        _GlobalType = aDR("GlobalType")
        _RecordStats = aDR("RecordStats")
        _SearchField = aDR("SearchField")

        _TreeField = aDR("TreeField")
        _ListField = aDR("ListField")
        _DateField = aDR("DateField")

        _CacheData = aDR("CacheData")
        _ConfigTablesID = aDR("ConfigTablesID")

        _PrintSrc = aDR("PrintSrc")
        _PanelSrc = aDR("PanelSrc")
        _XMLSrc = aDR("XMLSrc")

        _ReleaseVal = aDR("ReleaseVal")

    End Sub

    Public Sub New(ByVal aConnection As String, ByRef aContext As InsensitiveHash, ByVal aTitle As String, ByVal aName As String, ByVal aCode As String, ByVal aValue As Int16, ByVal aLink As String, ByVal aOrderBy As String, ByVal aTitleField As String, ByVal aPortalField As String, ByVal aIDField As String, ByVal aUseTab As Boolean, ByVal aUseStartDir As Int16, ByVal aFromField As String, ByVal aDescField As String, ByVal aDefaultIcon As String, ByVal aGlobalType As Int32, ByVal aRecordStats As Boolean, ByVal aSearchField As String, ByVal aTreeField As String, ByVal aListField As String, ByVal aDateField As String, ByVal aImageField As String, ByVal CacheData As Int32, ByVal aAuthField As String, ByVal aPrintSrc As String, ByVal aPanelSrc As String, ByVal aConfigTablesID As Int32, ByVal aUseTabIndex As Int32, ByVal aXMLSrc As String, ByVal aReleaseVal As Int32, ByVal aEditLink As String)
        _Connection = aConnection
        _Context = aContext
        _Title = aTitle
        _Name = aName
        _Code = aCode
        _Value = aValue
        _Link = aLink
        _EditLink = aEditLink

        If aOrderBy.Length <> 0 Then _OrderBy = " ORDER BY " & aOrderBy : _OrderByPlain = aOrderBy
        _TitleField = aTitleField
        _PortalField = aPortalField

        _IDField = aIDField
        _UseTab = aUseTab
        ' Any nonzero aUseTabIndex becomes True.
        _UseTabIndex = aUseTabIndex
        _UseStartDir = aUseStartDir
        _FromField = aFromField
        _DescField = aDescField

        _AuthField = aAuthField

        _ImageField = aImageField
        _DefaultIcon = aDefaultIcon

        _GlobalType = aGlobalType
        _RecordStats = aRecordStats
        _SearchField = aSearchField

        _TreeField = aTreeField
        _ListField = aListField
        _DateField = aDateField

        _CacheData = CacheData

        _ConfigTablesID = aConfigTablesID

        _PrintSrc = aPrintSrc
        _PanelSrc = aPanelSrc
        _XMLSrc = aXMLSrc

        _ReleaseVal = aReleaseVal

    End Sub

#End Region

#Region "My Private & Public Methods"

    ''' <summary>
    ''' Builds the URL for the section, or for one item of it when ItemID is positive. _UseStartDir
    ''' chooses the base address, and the result is redirected when the item belongs to another
    ''' portal.
    ''' </summary>
    Public Function PrintLink(ByVal ItemID As Integer, Optional ByVal TabID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal IsMobile As Boolean = False) As String
        'Purpose: Returns the link that any Object is to be printed to
        Dim theLink As String = ""
        Dim theAppend As String = ""
        Try
            ' ItemID 0 gives an empty link. -1 means no item, so only the section's start link is
            ' built.
            If ItemID = 0 Then Exit Try
            ' Ends in "&" so the next pair joins straight on. TabID is added only when the section
            ' uses tabs.
            If _UseTab And TabID > 0 Then theAppend = "TabID=" & TabID & "&"        'append a custom Tab
            If Not IsNothing(_Context) = True Then
                If ItemID = -1 Then        'no specific item, however the module still has to start somewhere
                    Select Case _UseStartDir
                        Case -1           'Use Start.aspx as start page
                            If IsMobile Then
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Mobile"), theAppend)
                            Else
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Desktop"), theAppend)
                            End If
                        Case 0            'Absolute Address 
                            theLink = _Context(_Link)
                        Case 1           'Append Query String
                            theLink = AppendVariables(_Context(_Link), theAppend)
                        Case 2          'relative link just append the code as a query string
                            theLink = _Context("Return.Address")
                        Case 3          'appends virtual directory plus what is contained in the config table
                            theLink = AppendVariables(_Context("Return.Address") & _Context(_Link), theAppend)
                        Case Else  '4Uses start.aspx but uses the directory specified in the config table not the virtual directory
                            If IsMobile Then
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Mobile"), theAppend & _Context(_Link))
                            Else
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Desktop"), theAppend & _Context(_Link))
                            End If
                    End Select
                Else    'a specific item is required
                    Select Case _UseStartDir
                        Case -1           'Use Start.aspx as start page
                            If IsMobile Then
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Mobile"), theAppend & _Code & "=" & ItemID)
                            Else
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Desktop"), theAppend & _Code & "=" & ItemID)
                            End If
                        Case 0            'Absolute Address 
                            theLink = _Context(_Link)
                        Case 1           'Append Query String
                            ' Unlike the other cases, the text is joined as it is, with no
                            ' separator added and no old copies of the variables removed.
                            theLink = _Context(_Link) & theAppend & _Code & "=" & ItemID
                        Case 2          'relative link just append the code as a query string
                            theLink = _Context("Return.Address") & ""
                        Case 3          'appends virtual directory plus what is contained in the config table
                            theLink = AppendVariables(_Context("Return.Address") & _Context(_Link), theAppend & _Code & "=" & ItemID)
                        ' Any value other than -1 to 3 lands here. The configured text is used as
                        ' query variables, not as a path.
                        Case Else  '4Uses start.aspx but uses the directory specified in the config table not the virtual directory
                            If IsMobile Then
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Mobile"), theAppend & _Context(_Link) & "&" & _Code & "=" & ItemID)
                            Else
                                theLink = AppendVariables(_Context("Return.Address") & _Context("Start.Desktop"), theAppend & _Context(_Link) & "&" & _Code & "=" & ItemID)
                            End If
                    End Select
                End If
                ' Every built link goes through the portal check.
                theLink = DeterminePortal(theLink)
            Else
                theLink = ""
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        ' A missing context entry or an exception leaves Nothing, which is returned as "".
        If theLink Is Nothing Then theLink = ""
        Return theLink
    End Function
    Public Function removeVar(ByVal QueryString As String, ByVal Var As String, Optional ByVal AppendAmber As Boolean = True) As String
        'purpose: Remove passed var from amber  delimited name value query string
        'Also: removes the trailing "&" from the end of the string
        'ie: Var = IDNew as &IDNew=8&Page=3 becomes &Page=3
        Dim OrigVar As String = Var
        Dim NewQS As String = ""
        Dim StartQS As String = ""
        Dim UsedQuestion As Boolean = False
        ' Kept so a string without the variable comes back as passed, without the "&" added above;
        ' the trailing "&" rules below still apply.
        Dim OrigQuery As String = QueryString
        Try
            If QueryString Is Nothing Then QueryString = ""
            If Var Is Nothing Then Var = ""
            ' Empty or missing input returns "" whatever AppendAmber says.
            If QueryString.Length = 0 Then Return NewQS

            'Check if query string has & delimiters
            If QueryString.IndexOfAny("//") = -1 AndAlso Not QueryString.StartsWith("&") And Not QueryString.StartsWith("?") Then
                QueryString = "&" & QueryString
            End If
            If QueryString.LastIndexOf("&" & Var & "=") <> -1 Then
                Var = "&" & Var & "="
                ' Cuts from the match up to the next "&", keeping that "&". Example:
                ' "&IDNew=8&Page=3" without "IDNew" gives "&Page=3", then "&Page=3&" when
                ' AppendAmber is True.
                NewQS = Left(QueryString, QueryString.LastIndexOf(Var)) & Right(QueryString, IIf(QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1) <> -1, QueryString.Length - QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1), 0))
            ElseIf QueryString.LastIndexOf("?" & Var & "=") <> -1 Then
                Var = "?" & Var & "="
                UsedQuestion = True
                ' Example: "page.aspx?a=1&b=2" without "a" becomes "page.aspx?b=2". If the removed
                ' pair was the only one, the "?" goes with it.
                StartQS = Right(QueryString, IIf(QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1) <> -1, QueryString.Length - QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1), 0))
                If StartQS.StartsWith("&") Then StartQS = "?" & StartQS.TrimStart("&")
                NewQS = Left(QueryString, QueryString.LastIndexOf(Var)) & StartQS
            Else
                'the query string doesnt contain the param. throw it back.
                NewQS = OrigQuery
            End If
            ' With AppendAmber False every trailing "&" is trimmed. With True the result ends in
            ' "&", adding one only when none is there.
            If NewQS.EndsWith("&") And AppendAmber = False Then
                Return NewQS.TrimEnd("&")
            ElseIf NewQS.EndsWith("&") Or AppendAmber = False Then
                Return NewQS
            Else
                Return NewQS & "&"
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        ' Reached only after an exception; returns whatever had been built so far.
        Return NewQS
    End Function
    Public Function AppendVariables(ByVal theURL As String, ByVal theAppend As String, Optional ByVal ForceEndIfBlank As Boolean = False) As String
        'purpose: Takes the url and the thing to be appended and in the viewer section removes the current variables, then adds them back in
        'if theres already variables,  they are removed before adding the new variables to the end of the url. Always seperated via Ampersands
        Dim theFullPath As String = ""
        If theURL Is Nothing Then theURL = ""
        If theAppend Is Nothing Then theAppend = ""
        If theURL.IndexOfAny("?") > -1 Then     'save off the full path to the viewer so it doesnt get removed below..
            ' Only the part after the first "?" is edited; the path before it is put back
            ' unchanged.
            theFullPath = theURL.Substring(0, theURL.IndexOfAny("?"))
            theURL = theURL.Substring(theURL.IndexOfAny("?") + 1)
        End If
        ' ForceEndIfBlank rebuilds an existing query even with nothing to add, so "p.aspx?x=1"
        ' comes back as "p.aspx?x=1&".
        If theAppend.Length > 0 Or (ForceEndIfBlank = True And theURL.Length > 0) Then    'remove set variables from the url passed
            If theURL.StartsWith("//") Then theURL = theURL.Replace("//", "/")
            ' Each name in theAppend is removed from the URL first, so a new value replaces an old
            ' one instead of repeating it. Example: "/site/Start.aspx" with "TabID=5&" gives
            ' "/site/Start.aspx?TabID=5&".
            Dim theVars() As String = theAppend.Split("&")
            Dim aVar As String
            Dim theSub() As String
            Try
                For Each aVar In theVars   'remove passed variables from URL
                    theSub = aVar.Split("=")
                    theURL = removeVar(theURL, theSub(0), False)
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            If theFullPath.Length > 0 Then
                theURL = theFullPath & "?" & theURL
            End If
            If theURL.ToString.IndexOf("?") > -1 Then   'the url already contains a question mark
                If theURL.ToString.EndsWith("?") Then   'if it ends in a question mark, dont append an &
                    theURL = theURL & theAppend
                ElseIf theURL.ToString.EndsWith("&") Then   'already ends in an "&" so, just add the variable w/o an extra "&"
                    theURL = theURL & theAppend
                Else
                    theURL = theURL & "&" & theAppend    'doesnt end in either a "?" or "&" so throw an "&" between them
                End If
            Else    'url contains no ? so, append it as one
                theURL = theURL & "?" & theAppend
            End If
        Else
            ' Nothing to append, so the URL is rejoined as it was split.
            If theFullPath.Length > 0 Then
                theURL = theFullPath & "?" & theURL
            End If
        End If
        Return theURL
    End Function
    Private Function DeterminePortal(ByVal url As String) As String
        Try
            If url Is Nothing Then url = ""
            ' Single-portal sites and sections without context skip the rewrite.
            If _Context Is Nothing OrElse _Context("System.PortalCount") <= 1 Then Return url
            If Not IsNothing(Parent) AndAlso Not IsNothing(Parent.dvElements) Then Else Return url
            ' Past this point the returned link is always lower case, even when it stays on the
            ' current portal.
            url = url.ToLower

            ' Links that already carry "tkey=" are skipped so the key is not added twice. The item
            ' ID is read after the code of the "Element" section, not this one.
            If url.IndexOf(Parent("Element").Code.ToLower & "=") > -1 And url.IndexOf("tkey=") = -1 Then
                'Get the Sub string from the PlaceHolder up until the next "&"
                Dim PH As String = url.Substring(url.IndexOf(Parent("Element").Code.ToLower & "="))
                If PH.IndexOfAny("&") > -1 Then PH = PH.Substring(0, PH.IndexOfAny("&"))
                PH = PH.Substring(PH.IndexOf("=") + 1)
                If IsNumeric(PH) Then
                    'we have a number (item id), look at the url, and if its from a different
                    'portal, check for the Main URL entry, and replace the first portion 
                    'with the mainurl. given that the mainurl contains the site name and 
                    'directory to start in

                    Parent.dvElements.RowFilter = "IDElements=" & PH
                    ' Only items whose row names a portal other than System.PortalID are sent to
                    ' that portal's MainURL.
                    If Parent.dvElements.Count > 0 AndAlso Parent.dvElements(0)("PortalID") <> _Context("System.PortalID") Then
                        ' The "/" is written into the row itself, so later reads of MainURL see it
                        ' too.
                        If Not CStr(Parent.dvElements(0)("MainURL")).EndsWith("/") Then Parent.dvElements(0)("MainURL") &= "/"
                        ' The new link is MainURL, then DeskTopStart, then the old query from "?",
                        ' plus tkey set to the current User.Key.
                        url = AppendVariables(Parent.dvElements(0)("MainURL") & Parent.dvElements(0)("DeskTopStart") & url.Substring(url.IndexOf("?")), "tkey=" & _Context("User.Key"), False)
                    End If
                    ' Clears the filter so later lookups on Parent's view see all rows.
                    Parent.dvElements.RowFilter = ""
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return url
    End Function

#End Region


End Class
End Namespace
