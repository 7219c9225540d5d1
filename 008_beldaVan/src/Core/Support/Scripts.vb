' Generates client-side JavaScript as complete script-tag strings for ASP.NET pages to emit. The
' scripts cover request helpers, popup launchers, numeric and currency formatting, character
' counting, and show/hide toggles that swap icons or labels. Each method builds its text by
' concatenation and returns it, and the caller decides where the block goes; this matters for
' scripts that look up elements as soon as they run. The Utilities object given to the constructor
' supplies links, image paths, request context and license data, and these are baked into the
' script at generation time. Many methods paste a suffix into JavaScript function or variable
' names so that several copies can share one page, so the suffix must be valid identifier text.
Namespace Core.Support
	Public Class Scripts

#Region "Constructors"

		''' <summary>
		''' Kept for the life of the instance. Every link, image-path, context and license value
		''' below is read through it, so it must not be Nothing when those methods run.
		''' </summary>
		Private parent As Utilities
		Public Sub New(ByVal pageUtils As Utilities)
			parent = pageUtils
		End Sub

#End Region

		''' <summary>
		''' Creates the class for brokering javascript requests
		''' </summary>
		Public Function httpRequestScript() As String
			' getXmlHttpPrefix tries each ActiveX prefix in order. The first one whose XmlHttp
			' object constructs is stored as a property on the function itself, so later calls
			' skip the probing; if none works, the function throws.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			'Firefox asynchronous workaround
			tempScript = tempScript & "function getXmlHttpPrefix() {" & vbCrLf
			tempScript = tempScript & vbTab & "if (getXmlHttpPrefix.prefix)" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "return getXmlHttpPrefix.prefix;" & vbCrLf
			tempScript = tempScript & vbTab & vbCrLf
			tempScript = tempScript & vbTab & "var prefixes = [""MSXML2"", ""Microsoft"", ""MSXML"", ""MSXML3""];" & vbCrLf
			tempScript = tempScript & vbTab & "var o;" & vbCrLf
			tempScript = tempScript & vbTab & "for (var i = 0; i < prefixes.length; i++) {" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "try {" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & "o = new ActiveXObject(prefixes[i] + "".XmlHttp"");" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & "return getXmlHttpPrefix.prefix = prefixes[i];" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "catch (ex) {};" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & vbCrLf
			tempScript = tempScript & vbTab & "throw new Error(""No XML parser"");" & vbCrLf
			tempScript = tempScript & "}" & vbCrLf
			tempScript = tempScript & "" & vbCrLf
			' XmlHttp.create prefers the native XMLHttpRequest and falls back to the ActiveX
			' object only when the native one is absent. Any exception is swallowed and the
			' function returns false, including the one thrown when no prefix works, so callers
			' must test the result before using it.
			tempScript = tempScript & "function XmlHttp() {}" & vbCrLf
			tempScript = tempScript & "" & vbCrLf
			tempScript = tempScript & "XmlHttp.create = function () {" & vbCrLf
			tempScript = tempScript & vbTab & "try {" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (window.XMLHttpRequest) {" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & "var req = new XMLHttpRequest();" & vbCrLf
			' Some native request objects expose no readyState. For those, the script sets
			' readyState to 1 and then to 4 on the load event before calling onreadystatechange,
			' so handlers written to wait for readyState 4 still fire when the response arrives.
			tempScript = tempScript & vbTab & vbTab & vbTab & "if (req.readyState == null) {" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & vbTab & "req.readyState = 1;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & vbTab & "req.addEventListener(""load"", function () {" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & vbTab & vbTab & "req.readyState = 4;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & vbTab & vbTab & "if (typeof req.onreadystatechange == ""function"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "req.onreadystatechange();" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & vbTab & "}, false);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & "" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & "return req;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (window.ActiveXObject) {" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & vbTab & "return new ActiveXObject(getXmlHttpPrefix() + "".XmlHttp"");" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "catch (ex) {}" & vbCrLf
			tempScript = tempScript & vbTab & "return false;" & vbCrLf
			tempScript = tempScript & "};" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Documents the root document, for asynch requests, accounts for Firefox
		''' </summary>
		Public Function getDocumentScript(ByVal docName As String) As String
			' The generated getRootDoc returns the editing document. If the user agent contains
			' "MSIE", it calls the passed object's GetDocument. If it contains "Firefox", it
			' ignores that object and reads the document of the iframe whose id is docName plus
			' "_Frame". Any other agent falls back to GetDocument. For example, docName "Body"
			' looks up "Body_Frame". The name sits inside a double-quoted string, so it must not
			' contain double quotes.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function getRootDoc( Editor1 ) {" & vbCrLf
			tempScript = tempScript & "  if (navigator.userAgent.indexOf(""MSIE"")!=-1)" & vbCrLf
			tempScript = tempScript & "         return Editor1.GetDocument()" & vbCrLf
			tempScript = tempScript & "  if (navigator.userAgent.indexOf(""Firefox"")!=-1) {" & vbCrLf
			tempScript = tempScript & "         var frame=document.getElementById(""" & docName & "_Frame"");" & vbCrLf
			tempScript = tempScript & "         var editwin=frame.contentWindow;" & vbCrLf
			tempScript = tempScript & "         return editwin.document;" & vbCrLf
			tempScript = tempScript & "  } else { " & vbCrLf
			tempScript = tempScript & "     return Editor1.GetDocument();" & vbCrLf
			tempScript = tempScript & "  }" & vbCrLf
			tempScript = tempScript & "}" & vbCrLf
			tempScript = tempScript & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' This provides an easy means of posting to the server via javascript
		''' </summary>
		Public Function treePostScript() As String
			' Both generated handlers find the tree by treeId through the tree control's client
			' lookup. They set NeedPostBack to false and CancelPostBack to true, so expanding or
			' collapsing a node stays on the client instead of posting the page back. The handler
			' names are fixed, so the tree must be set to call exactly these names, and one block
			' per page is enough.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function UltraTree_NodeCollapse(treeId, nodeId){" & vbCrLf
			tempScript = tempScript & "  var tree1 = igtree_getTreeById(treeId);" & vbCrLf
			tempScript = tempScript & vbTab & " tree1.NeedPostBack = false; " & vbCrLf
			tempScript = tempScript & vbTab & " tree1.CancelPostBack = true; " & vbCrLf
			tempScript = tempScript & "}" & vbCrLf
			tempScript = tempScript & "function UltraTree_NodeExpand(treeId, nodeId){" & vbCrLf
			tempScript = tempScript & "  var tree1 = igtree_getTreeById(treeId);" & vbCrLf
			tempScript = tempScript & vbTab & " tree1.NeedPostBack = false; " & vbCrLf
			tempScript = tempScript & vbTab & " tree1.CancelPostBack = true; " & vbCrLf
			tempScript = tempScript & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' This provides an easy means of posting to the server via javascript
		''' </summary>
		Public Function postbackScript(ByRef obj As Web.UI.Control, ByRef Page As Web.UI.Page) As String
			' GetPostBackEventReference returns the client call that posts the form back on behalf
			' of obj with the argument "Test", so the server sees obj as the event source with
			' that string as its argument. Page should be the page hosting obj. Neither parameter
			' is reassigned, so passing them ByRef changes nothing for the caller.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			' The function is named after the control's ClientID, e.g. postbackScriptctl0_btnSave.
			tempScript = tempScript & "function postbackScript" & obj.ClientID & "()" & vbCrLf & "{" & vbCrLf
			tempScript = tempScript & vbTab & "  " & Page.GetPostBackEventReference(obj, "Test") & ";" & vbCrLf & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Launches edit help
		''' </summary>
		Public Function launchEditHelp() As String
			' The generated function opens a 300 by 400 popup with scrollbars and resizing but no
			' toolbar, address bar or menus. The section comes from
			' Context.Items("Edit.Operation") and the license from
			' LicenseInfo.AbsoluteSerialNumber. Both are read when this method runs and pasted
			' into the double-quoted URL as they stand, so they are fixed for the page and must
			' not contain double quotes.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function launchEditHelp()" & vbCrLf & "{  var String;" & vbCrLf
			tempScript = tempScript & "   String = ""toolbar=0,location=0,directories=0,status=0,menubar=0,scrollbars=1,resizable=1,copyhistory=0,"";" & vbCrLf
			tempScript = tempScript & "   String += "",width="" + " & 300 & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  String += "",height="" + " & 400 & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  WinPic=window.open(""http://www.help-desk.example/go.aspx?PAGE=Help" & "&Section=" & parent.Context.Items("Edit.Operation") & "&License=" & parent.LicenseInfo.AbsoluteSerialNumber & """, 'Help', String);" & vbCrLf & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Launches page help
		''' </summary>
		Public Function launchHelp() As String
			' Uses the same popup settings as launchEditHelp. The license number is fixed at
			' generation time, while the browser appends mdGUID when launchHelp is called, so one
			' block serves help links for any number of items. For example, launchHelp('abc') ends
			' the URL with ID=abc.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function launchHelp(mdGUID)" & vbCrLf & "{  var String;" & vbCrLf
			tempScript = tempScript & "   String = ""toolbar=0,location=0,directories=0,status=0,menubar=0,scrollbars=1,resizable=1,copyhistory=0,"";" & vbCrLf
			tempScript = tempScript & "   String += "",width="" + " & 300 & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  String += "",height="" + " & 400 & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  WinPic=window.open(""http://www.pack-help.example/go.aspx?PAGE=Help" & "&License=" & parent.LicenseInfo.AbsoluteSerialNumber & "&ID="" + mdGUID, 'Help', String);" & vbCrLf & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' A width or height of 0, the default, becomes 400 pixels; any other value, including a
		''' negative one, is used as given. The browser function is named launchWindow plus
		''' UniqueID, so differently sized launchers can coexist, and each call supplies its URL and
		''' window name.
		''' </summary>
		Public Function launchWindow(ByVal UniqueID As String, ByVal resizable As Boolean, Optional ByVal width As Integer = 0, Optional ByVal height As Integer = 0) As String
			If width = 0 Then width = 400
			If height = 0 Then height = 400
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function launchWindow" & UniqueID & "(URL,WinName)" & vbCrLf & "{  var String;" & vbCrLf
			' Math.Abs(-resizable) turns the Boolean into the 0 or 1 the feature string expects.
			' True converts to -1 in Visual Basic, so -True is 1; False gives 0.
			tempScript = tempScript & "   String = ""toolbar=0,location=0,directories=0,status=0,menubar=0,scrollbars=1,resizable=" & Math.Abs(-resizable) & ",copyhistory=0,"";" & vbCrLf
			tempScript = tempScript & "   String += "",width="" + " & width & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  String += "",height="" + " & height & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  WinPic=window.open(URL, WinName, String);" & vbCrLf & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Pops up a printing window
		''' </summary>
		Public Function printScreen(ByVal UniqueID As String, ByVal fileName As String, ByVal resizable As Boolean, Optional ByVal width As Integer = 0, Optional ByVal height As Integer = 0, Optional ByVal Variables As String = "") As String
			' Width and height default to 800 by 400 when passed as 0. Unlike launchWindow, the
			' popup keeps its toolbar and its target is fixed now: the parent's link for fileName
			' and Variables is embedded in a double-quoted string and opened in a window named
			' 'Print', so a second call reuses that window.
			If width = 0 Then width = 800
			If height = 0 Then height = 400
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function printScreen" & UniqueID & "()" & vbCrLf & "{  var String;" & vbCrLf
			tempScript = tempScript & "   String = ""toolbar=1,location=0,directories=0,status=0,menubar=0,scrollbars=1,resizable=" & Math.Abs(-resizable) & ",copyhistory=0,"";" & vbCrLf
			tempScript = tempScript & "   String += "",width="" + " & width & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  String += "",height="" + " & height & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  WinPic=window.open(""" & parent.BuildLink(fileName, Variables, True, False, False, False) & """, 'Print', String);" & vbCrLf & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function


		''' <summary>
		''' Pops up a printing window
		''' </summary>
		Public Function printSection(ByVal resizable As Boolean, Optional ByVal width As Integer = 0, Optional ByVal height As Integer = 0) As String
			' The print.aspx link is built once with no variables, and the browser completes the
			' query at click time. For example, printSection('Order', '42') opens that link
			' followed by ?Order=42. The section values are concatenated as given, so callers pass
			' text that is already URL-ready.
			If width = 0 Then width = 800
			If height = 0 Then height = 400
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function printSection(SectionType, SectionID)" & vbCrLf & "{  var String;" & vbCrLf
			tempScript = tempScript & "   String = ""toolbar=1,location=0,directories=0,status=0,menubar=0,scrollbars=1,resizable=" & Math.Abs(-resizable) & ",copyhistory=0,"";" & vbCrLf
			tempScript = tempScript & "   String += "",width="" + " & width & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  String += "",height="" + " & height & ";" & vbCrLf
			tempScript = tempScript & vbTab & "  WinPic=window.open(""" & parent.BuildLink("print.aspx", "", True, False, False, False) & "?"" + SectionType + ""="" + SectionID, 'Print', String);" & vbCrLf & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function


		''' <summary>
		''' Formats a string as currency
		''' </summary>
		Public Function formatCurrency() As String
			' The generated formatCurrency strips every $ and comma, parses the rest, records the
			' sign, and then works in whole cents. For example, 1234.5 becomes floor(123450 +
			' 0.50000000001) = 123450 cents, which gives 50 cents and a dollar part of "1234". The
			' tiny addition rounds half-cents up despite binary error.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function formatCurrency(strValue)" & vbCrLf & "{" & vbCrLf
			tempScript = tempScript & vbTab & "strValue = strValue.toString().replace(/\$|\,/g,'');" & vbCrLf
			tempScript = tempScript & vbTab & "dblValue = parseFloat(strValue);" & vbCrLf
			tempScript = tempScript & vbCrLf
			' The parsed value is compared with its own absolute value, assigned in the same
			' expression, so blnSign is true for zero or positive input and false for negative
			' input.
			tempScript = tempScript & vbTab & "blnSign = (dblValue == (dblValue = Math.abs(dblValue)));" & vbCrLf
			tempScript = tempScript & vbTab & "dblValue = Math.floor(dblValue*100+0.50000000001);" & vbCrLf
			tempScript = tempScript & vbTab & "intCents = dblValue%100;" & vbCrLf
			tempScript = tempScript & vbTab & "strCents = intCents.toString();" & vbCrLf
			tempScript = tempScript & vbTab & "dblValue = Math.floor(dblValue/100).toString();" & vbCrLf
			' Cents below 10 get a leading zero, so an input of 0.05 yields 5 cents written as
			' "05".
			tempScript = tempScript & vbTab & "if(intCents<10)" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "strCents = ""0"" + strCents;" & vbCrLf
			' The loop inserts a comma every three digits from the right, offsetting by 4*i+3
			' because each comma already inserted lengthens the string. For example, "1234567"
			' becomes "1234,567" and then "1,234,567", and the loop ends when its bound reaches i.
			' The final results are "$1,234,567.00" for 1234567 and "-$5.00" for -5.
			tempScript = tempScript & vbTab & "for (var i = 0; i < Math.floor((dblValue.length-(1+i))/3); i++)" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "dblValue = dblValue.substring(0,dblValue.length-(4*i+3))+','+" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "dblValue.substring(dblValue.length-(4*i+3));" & vbCrLf
			tempScript = tempScript & vbTab & "return (((blnSign)?'':'-') + '$' + dblValue + '.' + strCents);" & vbCrLf
			tempScript = tempScript & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Determines if numeric and strips extra characters
		''' </summary>
		Public Function chkNumeric() As String
			' The generated chkNumeric takes a string, not an element. It returns false for empty
			' text or for any character outside digits, comma, period and dollar sign; otherwise
			' it returns the text with commas and dollar signs removed. For example, "$1,250.00"
			' gives "1250.00", "12a" gives false, and "1.2.3" comes back unchanged. The result is
			' still a string.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf
			tempScript = tempScript & "function chkNumeric(objName)" & vbCrLf & "{" & vbCrLf
			tempScript = tempScript & "var checkOK = ""0123456789,.$"";" & vbCrLf
			tempScript = tempScript & "var checkStr = objName;" & vbCrLf
			tempScript = tempScript & "var allValid = true;" & vbCrLf
			tempScript = tempScript & "var decPoints = 0;" & vbCrLf
			tempScript = tempScript & "var allNum = """";" & vbCrLf
			tempScript = tempScript & "if (checkStr.length == 0) return (false);" & vbCrLf
			tempScript = tempScript & "for (i = 0;  i < checkStr.length;  i++)" & vbCrLf & "{" & vbCrLf
			tempScript = tempScript & "  ch = checkStr.charAt(i);" & vbCrLf
			tempScript = tempScript & "  for (j = 0;  j < checkOK.length;  j++)" & vbCrLf
			tempScript = tempScript & "   if (ch == checkOK.charAt(j))" & vbCrLf
			tempScript = tempScript & "     break;" & vbCrLf
			' The inner loop leaves j equal to the list length only when no allowed character
			' matched, which is how an invalid character is detected.
			tempScript = tempScript & "   if (j == checkOK.length)" & vbCrLf & "   {" & vbCrLf
			tempScript = tempScript & "     allValid = false;" & vbCrLf
			tempScript = tempScript & "     break;" & vbCrLf
			tempScript = tempScript & "   }" & vbCrLf
			tempScript = tempScript & "   if (ch != "","" && ch != ""$"")" & vbCrLf
			tempScript = tempScript & "     allNum += ch;" & vbCrLf & "}" & vbCrLf
			tempScript = tempScript & "if (!allValid)" & vbCrLf & "{" & vbCrLf
			tempScript = tempScript & "  return (false);" & vbCrLf & "}" & vbCrLf
			tempScript = tempScript & "return allNum;" & vbCrLf & "}" & vbCrLf
			tempScript = tempScript & vbCrLf
			' RoundToD ships in the same block. Number('1e'+Nbr) builds 10 to the power Nbr, so
			' RoundToD(3.14159, 2) is Math.round(314.159)/100 = 3.14.
			tempScript = tempScript & "function RoundToD(X, Nbr) {" & vbCrLf
			tempScript = tempScript & "   var Places = Number('1e'+Nbr);" & vbCrLf
			tempScript = tempScript & "   return Math.round(X*Places)/Places;" & vbCrLf
			tempScript = tempScript & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function


		''' <summary>
		''' This controls the flipping of a row.
		''' </summary>
		Public Function flipRow(ByVal SelectedID As String, Optional ByVal RowColor As String = "AltColor1", Optional ByVal SelectColor As String = "SelectColor", Optional ByVal SpeedFlip As Integer = 500, Optional ByVal tTimes As Integer = 5) As String
			' Every variable and the function carry SelectedID as a suffix, so several rows can
			' flash at once. SelectedID is also the element id, so it must be valid identifier
			' text. The interval starts as soon as the block runs, and each tick looks the element
			' up again; a missing element only skips the class change while the countdown
			' continues.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "<!--" & vbCrLf
			tempScript = tempScript & vbTab & "var speed" & SelectedID & "=" & SpeedFlip & vbCrLf
			tempScript = tempScript & vbTab & "var times" & SelectedID & "=" & tTimes & vbCrLf
			tempScript = tempScript & vbTab & "var idValue" & SelectedID & vbCrLf
			tempScript = tempScript & vbTab & vbCrLf
			tempScript = tempScript & vbTab & "function flipRow" & SelectedID
			tempScript = tempScript & "(){" & vbCrLf
			' Uses getElementById when present, then document.all, and otherwise the empty string,
			' which fails the following test.
			tempScript = tempScript & vbTab & "var flashObject=document.getElementById? document.getElementById(""" & SelectedID & """) : document.all? document.all." & SelectedID & " : """ & vbCrLf
			tempScript = tempScript & vbTab & "if (flashObject){" & "" & vbCrLf
			' The class alternates between SelectColor and RowColor; any other starting class is
			' first replaced by SelectColor.
			tempScript = tempScript & vbTab & "  if (flashObject.className==""" & SelectColor & """)" & vbCrLf
			tempScript = tempScript & vbTab & "    flashObject.className=""" & RowColor & """" & vbCrLf
			tempScript = tempScript & vbTab & "  else" & vbCrLf
			tempScript = tempScript & vbTab & "    flashObject.className=""" & SelectColor & """" & vbCrLf
			tempScript = tempScript & vbTab & "  }" & vbCrLf
			' The class changes before the count is checked and is decremented after, so the row
			' changes class tTimes + 2 times. With the default 5, ticks see 5, 4, 3, 2, 1, 0 and
			' -1, and the interval is cleared on the seventh. Seven changes is odd, so a row that
			' starts as RowColor ends as SelectColor.
			tempScript = tempScript & vbTab & "  if (times" & SelectedID & "<0)" & vbCrLf
			tempScript = tempScript & vbTab & "    clearInterval(idValue" & SelectedID & ")  " & vbCrLf
			tempScript = tempScript & vbTab & "  times" & SelectedID & " =  times" & SelectedID & " - 1;" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			' SpeedFlip is the interval in milliseconds, so the default 500 gives two changes per
			' second. setInterval receives a string, which runs in global scope, so the suffixed
			' function must be global; the handle is kept for the clearInterval above.
			tempScript = tempScript & vbTab & "idValue" & SelectedID & " = setInterval(""flipRow" & SelectedID & "()"", speed" & SelectedID & ")" & vbCrLf
			tempScript = tempScript & vbTab & vbCrLf
			tempScript = tempScript & vbTab & "//-->" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Flips a setion of a table
		''' </summary>
		''' <param name="UniqueID">Unique identify for adding into a multiform page</param>
		''' <param name="expandImage">Expansion Image</param>
		''' <param name="collapseImage">Collapse Image</param>
		''' <returns>The JavaScript for modifying and collapsing a table section</returns>
		Public Function flipBar(Optional ByVal UniqueID As String = "", _
							Optional ByVal expandImage As String = "misc/expBar.gif", _
							Optional ByVal collapseImage As String = "misc/colBar.gif") As String
			' Each call toggles the table between display none and block, then shows the expand
			' image while hidden and the collapse image while visible. An element with no inline
			' display value counts as visible, so the first click hides it.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function flipBar" & UniqueID & "(tbl,imgId)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el = document.getElementById(tbl);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var imgEl = document.getElementById(imgId);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el.style.display = (el.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!imgEl) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "imgEl.src = (el.style.display == ""none"")?imgExp.src:imgCol.src" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "" & vbCrLf
			' imgExp and imgCol preload both icons so the swap is immediate. They are page-wide
			' names without UniqueID, so when several flipBar blocks are emitted, all of them use
			' the images from the last block to run.
			tempScript = tempScript & "var imgExp = new Image();" & vbCrLf
			' The value returned by the parent's BuildImagePath for the relative image name
			' becomes the src, fixed at generation time.
			tempScript = tempScript & "imgExp.src = """ & parent.BuildImagePath(expandImage, False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "var imgCol = new Image();" & vbCrLf
			tempScript = tempScript & "imgCol.src = """ & parent.BuildImagePath(collapseImage, False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Clears the text from a textbox
		''' </summary>
		''' <param name="searchText">Filled text</param>
		''' <param name="aUnique">Unique object call</param>
		Public Function clearTextbox(Optional ByVal searchText As String = "enter a query", _
							Optional ByVal aUnique As String = "") As String
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			' aUnique is appended to the function name so that search boxes with different prompt
			' text can each get their own clearer. The box argument is an element id, and a
			' missing element makes the call do nothing.
			tempScript = tempScript & vbTab & "function clearTextbox" & aUnique & "(box)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el = document.getElementById(box);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var info = el.value;" & vbCrLf
			' The box is cleared and focused only when its value begins with searchText; text the
			' user typed is left untouched. searchText sits in a double-quoted script
			' string and must not contain double quotes.
			tempScript = tempScript & vbTab & vbTab & "if (info.indexOf(""" & searchText & """) == 0) {" & vbCrLf
			tempScript = tempScript & vbTab & "        el.value = '';" & vbCrLf
			tempScript = tempScript & vbTab & "        el.focus();" & vbCrLf
			tempScript = tempScript & vbTab & "    }" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Flips an image and URL
		''' </summary>
		''' <param name="Unique">Unique identify for link</param>
		''' <param name="loadImage">Image to swap</param>
		''' <param name="loadURL">Link to swap</param>
		Public Function flipImage(ByVal Unique As String, ByVal loadImage As String, ByVal loadURL As String) As String
			' Here Unique is the whole JavaScript function name, not a suffix, so it must be a
			' valid identifier that clashes with nothing else on the page. It also names the
			' preloaded image imgNew plus Unique.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function " & Unique & "(imgId,urlId)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el = document.getElementById(urlId);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var imgEl = document.getElementById(imgId);" & vbCrLf
			' The image is swapped first. A missing image element stops the call before the link
			' is touched, while a missing link element still leaves the image swapped. loadImage
			' and loadURL sit in double-quoted strings, and calling again sets the same values, so
			' the swap is one way.
			tempScript = tempScript & vbTab & vbTab & "if (!imgEl) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "imgEl.src = imgNew" & Unique & ".src" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el.href = """ & loadURL & """" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "" & vbCrLf
			tempScript = tempScript & "var imgNew" & Unique & " = new Image();" & vbCrLf
			tempScript = tempScript & "imgNew" & Unique & ".src = """ & loadImage & """;" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Filter flips between more and less
		''' </summary>
		Public Function flipFilter() As String
			' Uses the same toggle as flipBar, but the function and image names are fixed, so one
			' block per page. Hidden shows the show-filter icon and visible shows the hide-filter
			' icon.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function flipFilter(tbl,imgId)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el = document.getElementById(tbl);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var imgEl = document.getElementById(imgId);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el.style.display = (el.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!imgEl) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "imgEl.src = (el.style.display == ""none"")?imgFilterMore.src:imgFilterLess.src" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "" & vbCrLf
			tempScript = tempScript & "var imgFilterMore = new Image();" & vbCrLf
			tempScript = tempScript & "imgFilterMore.src = """ & parent.BuildImagePath("admin/showFilter.gif", False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "var imgFilterLess = new Image();" & vbCrLf
			tempScript = tempScript & "imgFilterLess.src = """ & parent.BuildImagePath("admin/hideFilter.gif", False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Find flips between more and less
		''' </summary>
		Public Function flipFind() As String
			' Same pattern as flipFilter with the find icons. The fixed names mean one block per
			' page.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function flipFind(tbl,imgId)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el = document.getElementById(tbl);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var imgEl = document.getElementById(imgId);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el.style.display = (el.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!imgEl) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "imgEl.src = (el.style.display == ""none"")?imgFindMore.src:imgFindLess.src" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "" & vbCrLf
			tempScript = tempScript & "var imgFindMore = new Image();" & vbCrLf
			tempScript = tempScript & "imgFindMore.src = """ & parent.BuildImagePath("admin/showFind.gif", False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "var imgFindLess = new Image();" & vbCrLf
			tempScript = tempScript & "imgFindLess.src = """ & parent.BuildImagePath("admin/hideFind.gif", False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Closes a URL and returns to aspx
		''' </summary>
		Public Function closeWindow() As String
			' Meant for a popup. It focuses the window that opened it, reloads that window with
			' reload(true), and closes itself, so it needs an opener to work. Returning false lets
			' an onclick handler cancel the link's own navigation.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> "
			tempScript = tempScript & "function closeWindow()" & vbCrLf
			tempScript = tempScript & "{" & vbCrLf
			tempScript = tempScript & "              opener.focus();" & vbCrLf
			tempScript = tempScript & "              window.opener.location.reload(true);" & vbCrLf
			tempScript = tempScript & "              self.close();" & vbCrLf
			tempScript = tempScript & "              return false;" & vbCrLf
			tempScript = tempScript & "}"
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Handles symbol counting and warning
		''' </summary>
		''' <param name="uniqueEditor">Unique identify</param>
		''' <param name="MaxLength">Maximum characters</param>
		Public Function characterCount(ByVal uniqueEditor As String, Optional ByVal MaxLength As Integer = 0, Optional ByVal uniqueCounter As String = "") As String
			' The script looks up the editor right away, and the counter too when uniqueCounter is
			' given, so it must be emitted after those elements; with no editor, no handler is
			' attached. It relies on attachEvent, window.event and document.selection, which must
			' exist in the browser.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & vbCrLf & "<" & "!" & "--" & vbCrLf
			tempScript = tempScript & "   " & vbCrLf
			tempScript = tempScript & "   var editor" & uniqueEditor & " = document.getElementById('" & uniqueEditor & "');" & vbCrLf
			If uniqueCounter.Length > 0 Then
				tempScript = tempScript & "   var counter" & uniqueCounter & " = document.getElementById('" & uniqueCounter & "');" & vbCrLf
			End If
			tempScript = tempScript & "   if (editor" & uniqueEditor & ") editor" & uniqueEditor & ".attachEvent(""onkeydown"", checkSymbolCount);" & vbCrLf
			tempScript = tempScript & "   function isAlphaNumericKey(keyCode)" & vbCrLf
			tempScript = tempScript & "   {" & vbCrLf
			' Only key codes 8 and 127 return false. For those keys the length is not measured,
			' count stays 0 and the key is never cancelled, so deleting still works past the
			' limit.
			tempScript = tempScript & "        if ((keyCode == 8) || (keyCode == 127))" & vbCrLf
			tempScript = tempScript & "        {" & vbCrLf
			tempScript = tempScript & "         return false;" & vbCrLf
			tempScript = tempScript & "        }" & vbCrLf
			tempScript = tempScript & "        return true;" & vbCrLf
			tempScript = tempScript & "   }" & vbCrLf
			tempScript = tempScript & "   " & vbCrLf
			tempScript = tempScript & "   function checkSymbolCount()" & vbCrLf
			tempScript = tempScript & "   {" & vbCrLf
			tempScript = tempScript & "        var count = 0;" & vbCrLf
			tempScript = tempScript & "        if (isAlphaNumericKey(window.event.keyCode))" & vbCrLf
			tempScript = tempScript & "        {" & vbCrLf
			tempScript = tempScript & "         var range = document.selection.createRange();" & vbCrLf
			tempScript = tempScript & "         range.moveToElementText(editor" & uniqueEditor & ");" & vbCrLf
			' count is the editor's text length when the key goes down, before the new character
			' is added.
			tempScript = tempScript & "         count = range.text.length;" & vbCrLf
			If uniqueCounter.Length > 0 Then
				tempScript = tempScript & "         counter" & uniqueCounter & ".innerText = count;" & vbCrLf
			End If
			tempScript = tempScript & "        }" & vbCrLf
			' With MaxLength 10, a key pressed at 10 characters is allowed, while one pressed at
			' 11 shows the alert and is cancelled through returnValue. The default MaxLength of 0
			' makes every key in a non-empty editor warn and cancel.
			tempScript = tempScript & "        if (count > " & MaxLength & ")" & vbCrLf
			tempScript = tempScript & "        {" & vbCrLf
			tempScript = tempScript & "             alert(' Warning: the system will only save " & MaxLength & " characters');" & vbCrLf
			tempScript = tempScript & "             window.event.returnValue = false;" & vbCrLf
			tempScript = tempScript & "        }" & vbCrLf
			tempScript = tempScript & "   }" & vbCrLf
			tempScript = tempScript & "   -->" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Handles the flipping of two sections
		''' </summary>
		Public Function flipList() As String
			' The two elements are toggled independently, so the call swaps sections only when one
			' starts hidden and the other visible. A missing first element stops the call; a
			' missing second one leaves only the first toggled.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function flipList(tblHide,tblShow)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var elH = document.getElementById(tblHide);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var elS = document.getElementById(tblShow);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!elH) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "elH.style.display = (elH.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!elS) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "elS.style.display = (elS.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Flips a dipslay
		''' </summary>
		Public Function flipDisplay() As String
			' Takes the element itself, not its id. The display value is lower-cased before
			' comparison, and anything other than none counts as visible, including an empty
			' inline style, so it becomes none.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & "function flipDisplay(objFlip)" & vbCrLf
			tempScript = tempScript & "{" & vbCrLf
			tempScript = tempScript & "   if (objFlip.style.display.toLowerCase() == 'none')" & vbCrLf
			tempScript = tempScript & "   {" & vbCrLf
			tempScript = tempScript & vbTab & "  " & vbTab & "  objFlip.style.display = 'block';" & vbCrLf
			tempScript = tempScript & vbTab & "  }" & vbCrLf
			tempScript = tempScript & "   else" & vbCrLf
			tempScript = tempScript & "   {" & vbCrLf
			tempScript = tempScript & vbTab & "  " & vbTab & "  objFlip.style.display = 'none';" & vbCrLf
			tempScript = tempScript & vbTab & "  }" & vbCrLf
			tempScript = tempScript & "}"
			tempScript = tempScript & "<" & "/script>"
			Return tempScript

		End Function

		''' <summary>
		''' Flips a display and innerHTML
		''' </summary>
		''' <param name="objText">Text object</param>
		''' <param name="moreText">Text to alternate</param>
		Public Function flipDisplay(ByVal objText As String, Optional ByVal moreText As String = "more", Optional ByVal lessText As String = "less", Optional ByVal passObjects As Boolean = True) As String
			' objText serves both as the function-name suffix and as the name of the second
			' JavaScript parameter. For example, objText "lnk" produces flipDisplaylnk(objFlip,
			' lnk). A visible section shows lessText and a hidden one moreText; both sit in
			' single-quoted strings set as innerHTML, so they must not contain single quotes and
			' may carry markup.
			Dim tempScript As String
			' When passObjects is True, the caller passes element objects. Otherwise the caller
			' passes ids, which the browser resolves, and the call returns quietly if either
			' element is missing.
			If passObjects Then
				tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
				tempScript = tempScript & "function flipDisplay" & objText & "(objFlip," & objText & ")" & vbCrLf
				tempScript = tempScript & "{" & vbCrLf
				tempScript = tempScript & "   if (objFlip.style.display.toLowerCase() == 'none')" & vbCrLf
				tempScript = tempScript & "   {" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  objFlip.style.display = 'block';" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  " & objText & ".innerHTML = '" & lessText & "';" & vbCrLf
				tempScript = tempScript & vbTab & "  }" & vbCrLf
				tempScript = tempScript & "   else" & vbCrLf
				tempScript = tempScript & "   {" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  objFlip.style.display = 'none';" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  " & objText & ".innerHTML = '" & moreText & "';" & vbCrLf
				tempScript = tempScript & vbTab & "  }" & vbCrLf
				tempScript = tempScript & "}"
				tempScript = tempScript & "<" & "/script>"
			Else
				tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
				tempScript = tempScript & "function flipDisplay" & objText & "(objFlip," & objText & ")" & vbCrLf
				tempScript = tempScript & "{" & vbCrLf
				tempScript = tempScript & vbTab & vbTab & "var iFlip = document.getElementById(objFlip);" & vbCrLf
				tempScript = tempScript & vbTab & vbTab & "if (!iFlip) return;" & vbCrLf
				' getElementById receives the parameter named after objText, not literal text, so
				' the id comes from the second argument at call time.
				tempScript = tempScript & vbTab & vbTab & "var iText = document.getElementById(" & objText & ");" & vbCrLf
				tempScript = tempScript & vbTab & vbTab & "if (!iText) return;" & vbCrLf
				tempScript = tempScript & "   if (iFlip.style.display.toLowerCase() == 'none')" & vbCrLf
				tempScript = tempScript & "   {" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  iFlip.style.display = 'block';" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  iText.innerHTML = '" & lessText & "';" & vbCrLf
				tempScript = tempScript & vbTab & "  }" & vbCrLf
				tempScript = tempScript & "   else" & vbCrLf
				tempScript = tempScript & "   {" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  iFlip.style.display = 'none';" & vbCrLf
				tempScript = tempScript & vbTab & "  " & vbTab & "  iText.innerHTML = '" & moreText & "';" & vbCrLf
				tempScript = tempScript & vbTab & "  }" & vbCrLf
				tempScript = tempScript & "}"
				tempScript = tempScript & "<" & "/script>"
			End If
			Return tempScript

		End Function

		''' <summary>
		''' Flips the information more and less images
		''' </summary>
		Public Function flipInfo() As String
			' Same pattern as flipFilter with plus and minus icons: hidden shows plus and visible
			' shows minus. The fixed names mean one block per page.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function flipInfo(tbl,imgId)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el = document.getElementById(tbl);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var imgEl = document.getElementById(imgId);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el.style.display = (el.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!imgEl) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "imgEl.src = (el.style.display == ""none"")?imgMore.src:imgLess.src" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & vbTab & "" & vbCrLf
			tempScript = tempScript & "var imgMore = new Image();" & vbCrLf
			tempScript = tempScript & "imgMore.src = """ & parent.BuildImagePath("misc/plus.gif", False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "var imgLess = new Image();" & vbCrLf
			tempScript = tempScript & "imgLess.src = """ & parent.BuildImagePath("misc/minus.gif", False, NothingTypes.AutoImage, False, "") & """;" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Flips a trio of views
		''' </summary>
		Public Function flipTrio() As String
			' Only the first element is toggled; the other two are forced hidden, so clicking the
			' same tab twice leaves all three hidden. The checks stop at the first missing element
			' and leave the later ones untouched.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function flipTrio(tblOn,tblOff1,tblOff2)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el1 = document.getElementById(tblOn);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el2 = document.getElementById(tblOff1);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el3 = document.getElementById(tblOff2);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el1) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el1.style.display = (el1.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el2) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el2.style.display = ""none""" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el3) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el3.style.display = ""none""" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Flips a pair of views
		''' </summary>
		Public Function flipDuo() As String
			' Two-element form of flipTrio: tblOn toggles and tblOff is always hidden.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function flipDuo(tblOn,tblOff)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el1 = document.getElementById(tblOn);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el2 = document.getElementById(tblOff);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el1) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el1.style.display = (el1.style.display==""none""?""block"":""none"")" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el2) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el2.style.display = ""none""" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function

		''' <summary>
		''' Closes duo windows
		''' </summary>
		Public Function closeDuo() As String
			' Hides both elements outright, with no toggle. If the first element is missing,
			' neither is hidden.
			Dim tempScript As String
			tempScript = "<" & "script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & vbCrLf
			tempScript = tempScript & vbTab & "function closeDuo(tbl1,tbl2)" & vbCrLf
			tempScript = tempScript & vbTab & "{" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el1 = document.getElementById(tbl1);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "var el2 = document.getElementById(tbl2);" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el1) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el1.style.display = ""none""" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "if (!el2) return;" & vbCrLf
			tempScript = tempScript & vbTab & vbTab & "el2.style.display = ""none""" & vbCrLf
			tempScript = tempScript & vbTab & "}" & vbCrLf
			tempScript = tempScript & "<" & "/script>"
			Return tempScript
		End Function


	End Class
End Namespace
