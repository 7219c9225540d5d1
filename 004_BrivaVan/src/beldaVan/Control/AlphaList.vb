' Renders an alphabetical picker as a one-row HTML table of hyperlinks: "#", A through Z, then
' "ALL". Each link points to linkPath with its text appended as a query parameter named by
' CharVariable. The table is built in OnPreRender from the current property values, so properties
' must be set before pre-render. Cells matching CurrentChar get OnClass and the rest get OffClass.
' A postback routed to this control raises LetterLink_Command with no argument.
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace beldaVan.Control
    Public Class AlphaList
        Inherits System.Web.UI.Control
        Implements IPostBackEventHandler

        ''' <summary>
        ''' Raised with the parent control as sender, not this control.
        ''' </summary>
        Public Event LetterLink_Command As EventHandler

        ''' <summary>
        ''' Base URL for every link; if it already contains "?", the parameter is joined with
        ''' "&amp;" instead.
        ''' </summary>
        Dim _linkPath As String = ""
        Public WriteOnly Property linkPath() As String
            Set(ByVal Value As String)
                _linkPath = Value
            End Set
        End Property

        ''' <summary>
        ''' Letters match case-insensitively; "" or "ALL" highlights the ALL cell, and ".."
        ''' highlights "#".
        ''' </summary>
        Dim _CurrentChar As String = ""
        Property CurrentChar() As String
            Get
                Return _CurrentChar
            End Get
            Set(ByVal Value As String)
                _CurrentChar = Value
            End Set
        End Property

        Dim _OnClass As String = "smllinks"
        Property OnClass() As String
            Get
                Return _OnClass
            End Get
            Set(ByVal Value As String)
                _OnClass = Value
            End Set
        End Property

        Dim _OffClass As String = "smllinks"
        Property OffClass() As String
            Get
                Return _OffClass
            End Get
            Set(ByVal Value As String)
                _OffClass = Value
            End Set
        End Property

        Dim _CharVariable As String = "chr"
        Property CharVariable() As String
            Get
                Return _CharVariable
            End Get
            Set(ByVal Value As String)
                _CharVariable = Value
            End Set
        End Property


        ''' <summary>
        ''' eventArgument is ignored, so every postback raises the same event.
        ''' </summary>
        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements System.Web.UI.IPostBackEventHandler.RaisePostBackEvent
            OnCommand(EventArgs.Empty)
        End Sub


        Protected Overridable Sub OnCommand(ByVal e As EventArgs)
            RaiseEvent LetterLink_Command(Parent, e)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)

            MyBase.OnPreRender(e)

            Dim strClass As String = _OffClass

            Dim CtrlTable As New HtmlControls.HtmlTable
            Dim CtrlRow As New HtmlControls.HtmlTableRow

            ' Code points 64 to 91 cover "@", the 26 letters and "["; the two ends map to the ".."
            ' and "ALL" links.
            For i As Integer = AscW("@") To AscW("[")   '64 --To-- 91

                Dim _LinkButton As New HyperLink

                Select Case i
                    Case AscW("@")
                        _LinkButton.Text = ".."

                        If _CurrentChar = ".." Then
                            strClass = _OnClass
                        Else
                            strClass = _OffClass
                        End If

                    Case AscW("[")
                        _LinkButton.Text = "ALL"

                        If _CurrentChar = "" Or _CurrentChar = "ALL" Then
                            strClass = _OnClass
                        Else
                            strClass = _OffClass
                        End If

                    Case Else
                        _LinkButton.Text = Chr(i)

                        ' Only CurrentChar is uppercased because Chr(i) is already uppercase, so
                        ' "b" highlights B.
                        If _CurrentChar.ToUpper = _LinkButton.Text Then
                            strClass = _OnClass
                        Else
                            strClass = _OffClass
                        End If

                End Select

                ' Example: "list.aspx?id=3" yields "list.aspx?id=3&chr=A", while "list.aspx"
                ' yields "list.aspx?chr=A".
                If _linkPath.IndexOf("?") > -1 Then
                    _LinkButton.NavigateUrl = _linkPath & "&" & _CharVariable & "=" & _LinkButton.Text
                Else
                    _LinkButton.NavigateUrl = _linkPath & "?" & _CharVariable & "=" & _LinkButton.Text
                End If

                ' Runs after the URL is built, so the query value stays ".." while the visible
                ' text becomes "#".
                If _LinkButton.Text = ".." Then
                    _LinkButton.Text = "#"
                End If
                ' Gives each link a distinct ID from its code point, for example "AlphaPick65" for
                ' A.
                _LinkButton.ID = "AlphaPick" & i


                Dim CtrlCell As New HtmlControls.HtmlTableCell

                CtrlCell.Align = "Center"
                CtrlCell.Attributes.Add("CLASS", strClass)
                CtrlCell.VAlign = "Top"
                CtrlCell.Width = "3%"

                CtrlCell.Controls.Add(_LinkButton)
                CtrlRow.Cells.Add(CtrlCell)
            Next
            CtrlTable.Controls.Add(CtrlRow)

            Controls.Add(CtrlTable)

        End Sub

    End Class
End Namespace
