' Gives the visual designer a bordered table sized from the FlashControl's integer Width and
' Height, with the caption "Flash Movie" in place of the movie; at the default sizes that is a 200
' by 200 table.
Option Strict On
Option Explicit On 

Imports System.Web.UI
Imports System.Web.UI.Design
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Text


Namespace Design
    ''' <summary>
    ''' Designer for FlashControl
    ''' </summary>
    Public Class FlashDesigner
        Inherits ControlDesigner
        Public Overrides Function GetDesignTimeHtml() As String
            ' Component is the control being edited, so the cast fails for any other type.
            Dim tempFlash As FlashControl = DirectCast(MyBase.Component, FlashControl)

            Dim designTimeHtml As New StringBuilder
            designTimeHtml.Append("<table border=1 cellpadding=""0"" cellspacing=""0"" width=""")
            designTimeHtml.Append(tempFlash.Width.ToString & """ height=""")
            designTimeHtml.Append(tempFlash.Height.ToString & """>" & _
                                "<tr><td align=""center"">" & _
                                    "Flash Movie" & _
                                "</td></tr></table>")

            Return designTimeHtml.ToString
        End Function
    End Class
End Namespace
