' Builds a navigation tree of Node objects from SQL Server stored procedures just before the
' control renders. OnPreRender reads the first row of the DataSource DataSet for display and link
' settings, then calls GetNodes for the start item. GetNodes fetches one level at a time with
' ReturnNodeData and keeps only rows whose roles the current user holds. For each kept row it
' builds the URL, label, style and icons, recurses into items that hasChildren reports, and
' attaches the finished node to its parent. Connection, PortalID, Filter and UserID feed every
' database call, so they must be set before rendering. Optional per-node counts come from a stored
' procedure named in the row, run by GetCountForNode with parameters parsed by BuildParams.
#Region " Imports "

Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports Infragistics.WebUI.WebSchedule
Imports Infragistics.WebUI.UltraWebNavigator
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan

#End Region

#Region " Menu Control"

Namespace beldaVan.Control
   Public Class CalendarControl : Inherits WebCalendar

#Region " Calendar Variables "

      ''' <summary>
      ''' Accumulator shared with getParentNodeIDs, which appends to it across its own recursion;
      ''' GetNodes clears it before each call so results from earlier rows don't leak in.
      ''' </summary>
      Private strParentIDs As String = ""
      Private _cssClass As String = ""
      ''' <summary>
      ''' Root item whose children GetNodes loads first; it stays 0 unless the settings row supplies
      ''' a nonzero StartItemID.
      ''' </summary>
      Private _startNode As Integer = 0
      ''' <summary>
      ''' -1 means no filter: GetNodes then adds no Filter pair to internal URLs, but
      ''' GetCountForNode still passes the value to the count procedure.
      ''' </summary>
      Private _Filter As Integer = -1
      Private _nodeIcon As String = "document.gif"
      Private _nodeClose As String = "folder_close.gif"
      Private _nodeOpen As String = "folder_open.gif"
      Private _nodePlus As String = "plus.gif"
      Private _nodeMinus As String = "minus.gif"
      Private _nodeSpace As String = "spacer.gif"
      Private _nodeLinkSpace As String = "linkspacer.gif"
      Private _treeWidth As String = ""
      Private _PortalID As Integer = -1
      Private intLevel As Integer = 0
      ''' <summary>
      ''' Incremented on every GetNodes call, including the recursive ones, so after rendering it
      ''' equals the number of levels queried.
      ''' </summary>
      Private NoOfCallBacks As Integer = 0
      ''' <summary>
      ''' Default "/" keeps prepPath prefixing relative folder paths until the imagePath property
      ''' replaces it.
      ''' </summary>
      Private _imagePath As String = "/"
      Private _linkPath As String
      ''' <summary>
      ''' Query-string key under which GetNodes appends each item's ID; OnPreRender sets it from the
      ''' settings row or falls back to "cNode".
      ''' </summary>
      Private _keyValue As String
      Private _DataSource As DataSet
      Private _Connection As String = ""
      Private _UserID As Integer = 0
      Private _curNode As Integer = 0
      Private _pNodes As String = ""
      Private _CurrentMatch As String = ""
      Private _AppendPath As String = ""
      Private _IsType As Integer = 0
      Private _UseMatch As Boolean = False
      Private _NodeDataset As DataSet

#End Region

#Region " Calendar Properties "

      ''' <summary>
      ''' Swallows any failure from setting the script paths, so construction always succeeds even
      ''' if the base control rejects them.
      ''' </summary>
      Public Sub New()
         MyBase.New()

         Try
            MyBase.JavaScriptFileName = "/assets/navigate/ig_webtree.js"
            MyBase.JavaScriptFileNameCommon = "/assets/scripts/ig_csom.js"
         Catch ex As Exception

         End Try
      End Sub

      ''' <summary>
      ''' Any value set here is replaced in OnPreRender by the PortalID of the settings row whenever
      ''' DataSource has rows.
      ''' </summary>
      Public Property PortalID() As Integer
         Get
            Return _PortalID
         End Get
         Set(Value As Integer)
            _PortalID = Value
         End Set
      End Property

      ''' <summary>
      ''' Passes straight through to the base control's script path, which the constructor presets.
      ''' </summary>
      Public Property JavaScriptFilename() As String
         Get
            Return MyBase.JavaScriptFileName
         End Get
         Set(Value As String)
            MyBase.JavaScriptFileName = Value
         End Set
      End Property

      Public Property JavaScriptFileNameCommon() As String
         Get
            Return MyBase.JavaScriptFileNameCommon
         End Get
         Set(Value As String)
            MyBase.JavaScriptFileNameCommon = Value
         End Set
      End Property

      ''' <summary>
      ''' Normalises the path before storing it, e.g. "assets\img" becomes "assets/img/", and points
      ''' the base ImageDirectory at its "tree/" subfolder, here "assets/img/tree/".
      ''' </summary>
      Public Property imagePath() As String
         Get
            Return _imagePath
         End Get
         Set(Value As String)
            Value = Value.Replace("\", "/")
            If Value.EndsWith("/") Then
               _imagePath = Value
            Else
               _imagePath = Value & "/"
            End If
            ImageDirectory = _imagePath & "tree/"
         End Set
      End Property

      ''' <summary>
      ''' Overridden in OnPreRender by the row's Filter unless that value is -1.
      ''' </summary>
      Public Property Filter() As Integer
         Get
            Return _Filter
         End Get
         Set(Value As Integer)
            _Filter = Value
         End Set
      End Property

      ''' <summary>
      ''' OnPreRender rebuilds this from the row's CommonURL and AppendVars, so a value set
      ''' beforehand survives only as the prefix for a relative CommonURL or when CommonURL is
      ''' empty.
      ''' </summary>
      Public Property linkPath() As String
         Get
            Return _linkPath
         End Get
         Set(Value As String)
            _linkPath = Value
         End Set
      End Property

      Public Property keyValue() As String
         Get
            Return _keyValue
         End Get
         Set(Value As String)
            _keyValue = Value
         End Set
      End Property

      Public Property DataSource() As DataSet
         Get
            Return _DataSource
         End Get
         Set(Value As DataSet)
            _DataSource = Value
         End Set
      End Property

      Public Property Connection() As String
         Get
            Return _Connection
         End Get
         Set(Value As String)
            _Connection = Value
         End Set
      End Property

      Public Property UserID() As Integer
         Get
            Return _UserID
         End Get
         Set(Value As Integer)
            _UserID = Value
         End Set
      End Property

      ''' <summary>
      ''' When left at 0, OnPreRender makes the start node the current one, so the root row is shown
      ''' as selected.
      ''' </summary>
      Public Property currentNode() As Integer
         Get
            Return _curNode
         End Get
         Set(Value As Integer)
            _curNode = Value
         End Set
      End Property

      ''' <summary>
      ''' Colon-separated string; GetNodes treats Nothing as empty before splitting it.
      ''' </summary>
      Public Property parentNodes() As String
         Get
            Return _pNodes
         End Get
         Set(Value As String)
            _pNodes = Value
         End Set
      End Property

      ''' <summary>
      ''' Stored lower-case because GetNodes compares it against a lower-cased node URL.
      ''' </summary>
      Public Property CurrentMatch() As String
         Get
            Return _CurrentMatch
         End Get
         Set(Value As String)
            _CurrentMatch = Value.ToLower
         End Set
      End Property

      Public Property AppendPath() As String
         Get
            Return _AppendPath
         End Get
         Set(Value As String)
            _AppendPath = Value
         End Set
      End Property

      ''' <summary>
      ''' Only read from the row's TreeType while still 0, so a value set before rendering wins.
      ''' </summary>
      Public Property IsType() As Integer
         Get
            Return _IsType
         End Get
         Set(Value As Integer)
            _IsType = Value
         End Set
      End Property

      ''' <summary>
      ''' A nonzero UseMatch in the settings row switches this on, but a zero there never switches
      ''' it off.
      ''' </summary>
      Public Property UseMatch() As Boolean
         Get
            Return _UseMatch
         End Get
         Set(Value As Boolean)
            _UseMatch = Value
         End Set
      End Property

#End Region

#Region " Methods "

      ''' <summary>
      ''' Turns "name=value|name=&lt;key&gt;" text into a query string. A value in angle brackets is
      ''' replaced by the request item with that key, and the pair is dropped if the request lacks
      ''' it. E.g. "cat=5|id=&lt;pid&gt;" with pid=9 in the request gives "cat=5&amp;id=9&amp;".
      ''' </summary>
      Private Function BuildVars(ByVal Variables As String, Optional ByVal AddEnd As Boolean = True) As String
         Dim objVars As System.Array
         Dim intCounter As Integer
         Dim strReturn As String = ""
         Dim objLine As System.Array
         Dim strName, strValue As String
         ' Each entry must contain "=", otherwise objLine(1) raises an exception; text after a
         ' second "=" is cut off, so "a=b=c" yields value "b".
         objVars = Variables.Split("|")
         For intCounter = objVars.GetLowerBound(0) To objVars.GetUpperBound(0)
            objLine = objVars(intCounter).Split("=")
            strName = objLine(0)
            strValue = objLine(1)
            If strValue.StartsWith("<") And strValue.EndsWith(">") Then
               If Not Page.Request.Item(strValue.Substring(1, strValue.Length - 2)) Is Nothing Then
                  strValue = Page.Request.Item(strValue.Substring(1, strValue.Length - 2))
                  strReturn += strName & "=" & strValue & "&"
               End If
            Else
               strReturn += strName & "=" & strValue & "&"
            End If

         Next
         ' Every kept pair already ends with "&", so in practice this only strips that trailing
         ' "&" when AddEnd is False; an empty result stays empty either way.
         If Not strReturn.EndsWith("&") And strReturn.Length > 0 And AddEnd Then
            strReturn += "&"
         ElseIf strReturn.EndsWith("&") And strReturn.Length > 0 And Not AddEnd Then
            strReturn = Left(strReturn, strReturn.Length - 1)
         End If
         Return strReturn
      End Function

      ''' <summary>
      ''' Resolves an icon name against _imagePath. Empty or Nothing gives "", and absolute URLs or
      ''' paths starting with "/" pass unchanged. A path holding a "/" elsewhere is prefixed, e.g.
      ''' "icons/a.gif" becomes "/img/icons/a.gif" for imagePath "/img/", while a bare name such as
      ''' "a.gif" is returned as is.
      ''' </summary>
      Private Function prepPath(ByVal theFile As String) As String
         If theFile Is Nothing OrElse theFile.Length = 0 Then Return ""
         If _imagePath.Length = 0 Or theFile.IndexOf("://") > 0 Then
            Return theFile
         ElseIf theFile.StartsWith("/") Then
            Return theFile
         ElseIf theFile.IndexOf("/") >= 0 Then
            Return _imagePath & theFile
         Else
            Return theFile
         End If
      End Function

#End Region

#Region " Page Events "

      ''' <summary>
      ''' Configuration and tree building happen here, after the page has had its chance to set
      ''' properties, so both the settings row and property values take part.
      ''' </summary>
      Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
         MyBase.OnPreRender(e)
         Dim row As DataRow
         Try
            If Not _DataSource Is Nothing Then
               ' Only the first row is read; an empty table leaves the control unconfigured and
               ' builds no nodes.
               If _DataSource.Tables(0).Rows.Count > 0 Then
                  row = _DataSource.Tables(0).Rows(0)
                  If row("cssClass") <> "" Then _cssClass = row("cssClass")
                  If _IsType = 0 Then
                     _IsType = row("TreeType")
                  End If
                  If row("KeyValue") <> "" Then
                     _keyValue = row("KeyValue")
                  Else
                     _keyValue = "cNode"
                  End If
                  If row("AppendVars") <> "" Then
                     ' AddEnd defaults to True, so a non-empty _AppendPath ends with "&" and can
                     ' be joined straight onto links.
                     _AppendPath = BuildVars(row("AppendVars"))
                  End If
                  If row("Filter") <> -1 Then _Filter = row("Filter")
                  _PortalID = row("PortalID")
                  ' The check on _startNode means the row applies only while the start node is
                  ' still unset.
                  If row("StartItemID") <> 0 And _startNode = 0 Then _startNode = row("StartItemID")
                  If _curNode = 0 Then _curNode = _startNode
                  If row("NodeIcon") <> "" Then _nodeIcon = prepPath(row("NodeIcon"))
                  If row("NodeClose") <> "" Then _nodeClose = prepPath(row("NodeClose"))
                  If row("NodeOpen") <> "" Then _nodeOpen = prepPath(row("NodeOpen"))
                  If row("NodePlus") <> "" Then _nodePlus = prepPath(row("NodePlus"))
                  If row("UseMatch") <> 0 Then _UseMatch = True
                  If row("NodeMinus") <> "" Then _nodeMinus = prepPath(row("NodeMinus"))
                  If row("NodeSpace") <> "" Then _nodeSpace = prepPath(row("NodeSpace"))
                  If row("NodeLinkSpace") <> "" Then _nodeLinkSpace = prepPath(row("NodeLinkSpace"))
                  If row("tWidth") <> "" Then
                     _treeWidth = row("tWidth")
                  Else
                     _treeWidth = "100%"
                  End If
                  If row("CommonURL") <> "" Then
                     If row("CommonURL").ToString.IndexOf("http:") > -1 Or row("CommonURL").ToString.IndexOf("ftp:") > -1 Or row("CommonURL").ToString.IndexOf("mailto:") > -1 Then
                        If row("CommonURL").ToString.EndsWith("?") Then
                           _linkPath = row("CommonURL").ToString
                        ElseIf row("CommonURL").ToString.EndsWith("&") Then
                           _linkPath = row("CommonURL").ToString
                        Else
                           If row("CommonURL").ToString.IndexOf("?") > 0 Then
                              _linkPath = row("CommonURL").ToString & "&"
                           Else
                              _linkPath = row("CommonURL").ToString & "?"
                           End If
                        End If
                     Else
                        ' A relative CommonURL is appended to whatever _linkPath already holds
                        ' (Nothing concatenates as empty) and always ends with "&".
                        If row("CommonURL").ToString.EndsWith("&") Then
                           _linkPath &= row("CommonURL").ToString
                        Else
                           _linkPath &= row("CommonURL").ToString & "&"
                        End If
                     End If
                  Else
                     If _linkPath Is Nothing Then
                        _linkPath = ""
                     Else
                        If _linkPath.ToString.EndsWith("&") Then
                        Else
                           _linkPath &= "&"
                        End If
                     End If
                  End If
                  ' The row's AppendVars pairs go last, after the separator ensured above.
                  _linkPath &= _AppendPath
                  If _treeWidth <> "" Then Width = New Unit(_treeWidth)
                  If _cssClass <> "" Then CssClass = _cssClass
                  BorderWidth = New Unit(0)
                  ' Nothing as the parent means the top-level nodes built here are not attached to
                  ' any parent node.
                  GetNodes(Nothing, _startNode)
               End If
            End If

         Catch ex As Exception
            ' Any failure while reading the row or building the tree is published and swallowed,
            ' so the page still renders.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
         End Try
      End Sub

#End Region

#Region " Node Methods "

      ''' <summary>
      ''' Loads the children of CallBackNode and, for each row the user may see, builds a node,
      ''' fills its own subtree recursively, and adds it to tNode when one is given. Each row costs
      ''' several database round trips (children check, parent chain, child list and optional
      ''' count), repeated at every level.
      ''' </summary>
      Public Sub GetNodes(Optional ByRef tNode As Node = Nothing, Optional ByVal CallBackNode As Integer = 0)
         If _pNodes Is Nothing Then _pNodes = ""
         Dim paths As System.Array = _pNodes.Split(":")
         Dim dataRow As DataRow
         Dim ds As DataSet
         Dim strVar As String = ""
         Dim strURL As String
         Dim mNode As Node
         NoOfCallBacks += 1
         ds = ReturnNodeData(CallBackNode)
         If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
         End If
         For Each dataRow In ds.Tables(0).Rows 'Each node
            ' Rows whose AuthorizedRoles the current user lacks are skipped together with their
            ' whole subtree.
            If Security.UserProfile.IsInRoles(dataRow("AuthorizedRoles")) Then
               Dim blnChild As Boolean = hasChildren(dataRow("IDTreeItem"))
               strParentIDs = ""
               Dim parentNode As String = getParentNodeIDs(dataRow("IDTreeItem"))
               Dim tVars As String = ""
               mNode = New Node()
               If dataRow("AppendVars").Length Then
                  tVars = BuildVars(dataRow("AppendVars"))
               End If
               ' Internal rows get a built URL with the pass-through variables and item key; other
               ' rows use NodeURL verbatim with nothing appended.
               If dataRow("Internal") Then
                  If dataRow("NodeType") <= 0 Then
                     strURL = Context.Items("System.Address") & Context.Items("Start.Desktop") & "?tabid=" & dataRow("tabid") & "&elid=" & dataRow("elid")
                  Else
                     strURL = CType(Context.Items("System.Sections"), Sections).Section(CInt(dataRow("NodeType"))).PrintLink(CInt(dataRow("NodeItemID")), -1, -1, False)
                  End If
                  If _AppendPath.Length <> 0 Or tVars.Length <> 0 Then
                     ' When _AppendPath is empty or starts with "&", the row's trailing "&" is
                     ' removed so the two don't leave a doubled or dangling separator.
                     If _AppendPath.StartsWith("&") Or _AppendPath.Length = 0 Then tVars = tVars.TrimEnd("&")
                     ' Joins with "?" or "&" as needed. E.g. "/desk.aspx?tabid=3&elid=7" with
                     ' tVars "a=1&" and no _AppendPath becomes "/desk.aspx?tabid=3&elid=7&a=1".
                     If strURL.ToString.IndexOf("?") > 0 Then
                        If strURL.ToString.EndsWith("?") Then
                           strURL &= tVars & _AppendPath
                        ElseIf strURL.ToString.EndsWith("&") Then
                           strURL &= tVars & _AppendPath
                        Else
                           strURL &= "&" & tVars & _AppendPath
                        End If
                     Else
                        strURL &= "?" & tVars & _AppendPath
                     End If
                  End If

                  If _Filter = -1 Then
                     ' The item's own ID is always added under keyValue, e.g. "&cNode=12", so the
                     ' target page can tell which item was chosen.
                     strURL &= "&" & keyValue & "=" & dataRow("IDTreeItem")
                  Else
                     strURL &= "&" & keyValue & "=" & dataRow("IDTreeItem") & "&Filter=" & _Filter
                  End If
               Else
                  strURL = dataRow("NodeURL").ToString
               End If
               mNode.TargetUrl = strURL
               ' Every node is created expanded, so the whole visible tree is open on first
               ' display.
               mNode.Expanded = True
               ' The HyperLink only collects the label text and tooltip; only its Text is copied
               ' into the node below.
               Dim navLink As New HyperLink
               navLink.Text = dataRow("NodeName")
               ' Selected = 2 marks a row that is never highlighted, and its link gets no
               ' NavigateUrl.
               If dataRow("Selected") <> 2 Then
                  navLink.NavigateUrl = strURL
               End If
               If dataRow("EnableCounts") <> 0 Then
                  Dim tv As String = dataRow("AppendVars")
                  Dim intCount As Integer = 0

                  ' On failure GetCountForNode returns False and no count is shown; an empty
                  ' spCountType returns True with intCount left at 0.
                  If GetCountForNode(dataRow("IDTreeItem"), tv, dataRow("spCountType"), intCount, navLink.ToolTip) Then

                     ' Modes 2 and 3 append " (n)", modes 4 and 5 append it in bold, and all of
                     ' them skip a zero count. Modes 2 and 4 clear the tooltip, while 1, 3 and 5
                     ' keep the text returned by the procedure. Mode 1 adds no count to the label.
                     Select Case dataRow("EnableCounts")

                        Case 1

                        Case 2
                           navLink.ToolTip = ""
                           If intCount = 0 Then
                           Else
                              navLink.Text &= " (" & intCount & ")"
                           End If

                        Case 3
                           If intCount = 0 Then
                           Else
                              navLink.Text &= " (" & intCount & ")"
                           End If

                        Case 4
                           navLink.ToolTip = ""
                           If intCount = 0 Then
                           Else
                              navLink.Text &= " <b>(" & intCount & ")</b>"
                           End If

                        Case 5
                           If intCount = 0 Then
                           Else
                              navLink.Text &= " <b>(" & intCount & ")</b>"
                           End If
                     End Select
                  End If

               End If
               ' Lower-cased only after TargetUrl was assigned, so the node keeps its original
               ' casing while the match test ignores case.
               strURL = strURL.ToLower
               ' A row is highlighted when it is the current node, when it is the start node and
               ' also the current one, when Selected = 1, or when it is an internal row with
               ' Selected = -1 whose URL contains or equals CurrentMatch with UseMatch on.
               ' Selected = 2 overrides all of these.
               If ((dataRow("IDTreeItem") = _curNode) Or (_startNode = dataRow("IDTreeItem") And _startNode = _curNode) Or ((_UseMatch And strURL.Length <> 0 And _CurrentMatch.Length <> 0 And (strURL.IndexOf(_CurrentMatch) >= 0 Or _CurrentMatch = strURL.ToLower)) And dataRow("Selected") = -1 And dataRow("Internal")) Or dataRow("Selected") = 1) And Not (dataRow("Selected") = 2) Then
                  mNode.CssClass = "treelink_selected"
               Else
                  mNode.CssClass = "treelink"
                  ' Selected = 3 hides the row unless it is highlighted; Continue For skips its
                  ' icons, its subtree and its attachment to the parent.
                  If dataRow("Selected") = 3 Then
                     Continue For
                  End If

               End If
               mNode.HoverClass = "treelink_selected"
               mNode.HiliteClass = "treelink_selected"
               mNode.Text = navLink.Text

               ' Per-row folder icons take precedence over the control defaults, and only items
               ' with children recurse.
               If blnChild Then
                  If dataRow("NodeClose") <> "" Then
                     mNode.ImageUrl = prepPath(dataRow("NodeClose"))
                  ElseIf _nodeClose.Length > 0 Then
                     mNode.ImageUrl = prepPath(_nodeClose)
                  End If
                  If dataRow("NodeOpen") <> "" Then
                     mNode.SelectedImageUrl = prepPath(dataRow("NodeOpen"))
                  ElseIf _nodeOpen.Length > 0 Then
                     mNode.SelectedImageUrl = prepPath(_nodeOpen)
                  End If
                  ' The subtree is filled before mNode is added to its parent, so children are
                  ' complete by the time the parent is attached.
                  GetNodes(mNode, dataRow("IDTreeItem"))
               Else
                  'child nodes don't have PLUS icons
                  If dataRow("NodeIcon") <> "" Then
                     mNode.ImageUrl = prepPath(dataRow("NodeIcon"))
                  ElseIf _nodeIcon.Length > 0 Then
                     mNode.ImageUrl = prepPath(_nodeIcon)
                  End If
               End If
               If tNode Is Nothing Then
               Else
                  tNode.Nodes.Add(mNode)
               End If

            End If
         Next
      End Sub

      ''' <summary>
      ''' Walks up the parent chain through lgk_GetParentNodeIDs, appending each ParentItemID and a
      ''' ":" to strParentIDs before recursing on nonzero parents. E.g. item 12 with parent 5, whose
      ''' parent is 0, yields "5:0". Callers must clear strParentIDs first because the shared field
      ''' carries over between calls.
      ''' </summary>
      Public Function getParentNodeIDs(ByVal IDTreeItem As Integer) As String
         Dim strRet As String
         Dim myConnection As New SqlConnection(_Connection)
         Dim myDataSet As DataSet
         Dim myCommand As New SqlDataAdapter("lgk_GetParentNodeIDs", myConnection)
         With myCommand
            .SelectCommand.CommandType = CommandType.StoredProcedure
            .SelectCommand.Parameters.Add(New SqlParameter("@IDTreeItem", SqlDbType.Int, 4))
            .SelectCommand.Parameters("@IDTreeItem").Value = IDTreeItem
            .SelectCommand.Parameters.Add(New SqlParameter("@PortalID", SqlDbType.Int, 4))
            .SelectCommand.Parameters("@PortalID").Value = _PortalID
         End With
         myDataSet = New DataSet
         ' Fill opens and closes the closed connection itself, so the following Close has nothing
         ' left to do.
         myCommand.Fill(myDataSet)
         myConnection.Close()
         Dim myRow As DataRow
         Dim strTemp As String
         If myDataSet.Tables(0).Rows.Count = 0 Then
         Else
            For Each myRow In myDataSet.Tables(0).Rows
               strParentIDs = strParentIDs & myRow("ParentItemID")
               If myRow("ParentItemID") <> 0 Then
                  strParentIDs = strParentIDs & ":"
                  getParentNodeIDs(myRow("ParentItemID"))
               End If
            Next
         End If
         strTemp = Trim(strParentIDs)
         ' Trims one trailing ":" so the chain never ends with a separator.
         If Right(strTemp, 1) = ":" Or strTemp = ":" Then
            getParentNodeIDs = Left(strTemp, Len(strTemp) - 1)
         Else
            getParentNodeIDs = strTemp
         End If
      End Function

      Public Function hasChildren(ByVal IDTreeItem As Integer) As Boolean
         Dim strHasChild As String
         Dim myConnection As New SqlConnection(_Connection)
         Dim myCommand As New SqlCommand("lgk_hasChildrenNodes", myConnection)
         With myCommand
            .CommandType = CommandType.StoredProcedure
            .Parameters.Add(New SqlParameter("@IDTreeItem", SqlDbType.Int, 4))
            .Parameters("@IDTreeItem").Value = IDTreeItem
            .Parameters.Add(New SqlParameter("@PortalID", SqlDbType.Int, 4))
            .Parameters("@PortalID").Value = _PortalID
            .Parameters.Add(New SqlParameter("@strResult", SqlDbType.Bit, 1)).Direction = ParameterDirection.Output
         End With
         myConnection.Open()
         Try
            Dim intNoRecs As Integer = myCommand.ExecuteNonQuery
            intNoRecs.ToString()
            strHasChild = myCommand.Parameters("@strResult").Value
         Finally
            myConnection.Close()
         End Try
         Return CBool(strHasChild)
      End Function

      ''' <summary>
      ''' Returns the rows whose parent is ParentItemID for the current portal; callers read them as
      ''' Tables(0) of the returned set.
      ''' </summary>
      Public Function ReturnNodeData(ByVal ParentItemID As Integer) As DataSet
         Dim ds As DataSet
         Dim myConnection As New SqlConnection(_Connection)
         Dim myCommand As New SqlDataAdapter("lgk_GetNodes", myConnection)
         With myCommand
            .SelectCommand.CommandType = CommandType.StoredProcedure
            .SelectCommand.Parameters.Add(New SqlParameter("@ParentItemID", SqlDbType.Int, 4))
            .SelectCommand.Parameters("@ParentItemID").Value = ParentItemID
            .SelectCommand.Parameters.Add(New SqlParameter("@PortalID", SqlDbType.Int, 4))
            .SelectCommand.Parameters("@PortalID").Value = _PortalID
         End With
         ds = New DataSet
         myCommand.Fill(ds, "dsCategories")
         myConnection.Close()
         Return ds
      End Function

      ''' <summary>
      ''' Uses the same "name=value|name=&lt;key&gt;" syntax as BuildVars but adds each pair as an
      ''' NVarChar(100) parameter named "@" plus the name. A placeholder missing from the request
      ''' adds no parameter at all, so the stored procedure must manage without it.
      ''' </summary>
      Private Sub BuildParams(ByRef aCommand As SqlCommand, ByVal Variables As String)
         Dim objVars As System.Array
         Dim intCounter As Integer
         Dim strReturn As String = ""
         Dim objLine As System.Array
         Dim strName, strValue As String
         objVars = Variables.Split("|")
         ' Entries are sorted by their "name=value" text, so parameters are added in that order,
         ' each under its own name with "@" in front.
         System.Array.Sort(objVars)
         For intCounter = objVars.GetLowerBound(0) To objVars.GetUpperBound(0)
            objLine = objVars(intCounter).Split("=")
            strName = objLine(0)
            strValue = objLine(1)
            If strValue.StartsWith("<") And strValue.EndsWith(">") Then
               If Not Page.Request.Item(strValue.Substring(1, strValue.Length - 2)) Is Nothing Then
                  strValue = Page.Request.Item(strValue.Substring(1, strValue.Length - 2))
                  aCommand.Parameters.Add(New SqlParameter("@" & strName, SqlDbType.NVarChar, 100))
                  aCommand.Parameters("@" & strName).Value = strValue
               End If
            Else
               aCommand.Parameters.Add(New SqlParameter("@" & strName, SqlDbType.NVarChar, 100))
               aCommand.Parameters("@" & strName).Value = strValue
            End If
         Next
      End Sub

      Public Function GetCountForNode(ByVal IDTreeItem As Integer, ByVal AppendVar As String, ByVal spName As String, ByRef theCount As Integer, ByRef theToolTip As String) As Boolean
         Dim bln As Boolean = True
         Dim myConnection As New SqlConnection(_Connection)
         Dim myCommand As SqlCommand
         Dim intNoRecs As Integer
         If spName.Length <> 0 Then
            Try
               myCommand = New SqlCommand(spName, myConnection)
               With myCommand
                  .CommandType = CommandType.StoredProcedure
                  .Parameters.Add(New SqlParameter("@IDTreeItem", SqlDbType.Int, 4))
                  .Parameters("@IDTreeItem").Value = IDTreeItem
                  ' Pairs from the row's AppendVars are added between @IDTreeItem and the fixed
                  ' @UserID, @Filter and @PortalID parameters.
                  If AppendVar.Length <> 0 Then
                     BuildParams(myCommand, AppendVar)
                  End If
                  .Parameters.Add(New SqlParameter("@UserID", SqlDbType.Int, 4))
                  .Parameters("@UserID").Value = _UserID
                  .Parameters.Add(New SqlParameter("@Filter", SqlDbType.Int, 4))
                  .Parameters("@Filter").Value = _Filter
                  .Parameters.Add(New SqlParameter("@PortalID", SqlDbType.Int, 4))
                  .Parameters("@PortalID").Value = _PortalID
                  .Parameters.Add(New SqlParameter("@theCount", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
                  .Parameters.Add(New SqlParameter("@theText", SqlDbType.NVarChar, 100)).Direction = ParameterDirection.Output
               End With
               myConnection.Open()
               intNoRecs = myCommand.ExecuteNonQuery
               intNoRecs.ToString()
               myConnection.Close()
               If Not myCommand.Parameters("@theCount").Value Is Nothing And Not myCommand.Parameters("@theCount").Value Is DBNull.Value Then
                  theCount = myCommand.Parameters("@theCount").Value
               Else
                  theCount = 0
               End If
               If Not myCommand.Parameters("@theText").Value Is Nothing And Not myCommand.Parameters("@theText").Value Is DBNull.Value Then
                  theToolTip = myCommand.Parameters("@theText").Value
               Else
                  theToolTip = ""
               End If
            Catch ex As Exception
               myConnection.Close()
               theToolTip = ex.Message
               ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
               bln = False
            End Try
         End If
         Return bln
      End Function

#End Region

   End Class
End Namespace

#End Region
