' Gives the visual designer a bordered table captioned "Java Applet" and sized like the Java
' control, so the page layout shows without loading the applet.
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
    '''   Java Applet Designer
    ''' </summary>
    Public Class JavaDesigner
        Inherits ControlDesigner

        ''' <summary>
        ''' Rendering the Understudy
        ''' </summary>
        Public Overrides Function GetDesignTimeHtml() As String
            Dim tempJava As Java = DirectCast(MyBase.Component, Java)
            Dim designTimeHtml As New StringBuilder
            designTimeHtml.Append("<table border=1 cellpadding=""0"" cellspacing=""0"" width=""")
            ' Width and Height are strings on Java and empty by default, and an empty value falls
            ' back to 200, so a new control shows as 200 by 200, while "50%" passes through as
            ' width="50%".
            If tempJava.Width.Length <> 0 Then
                designTimeHtml.Append(tempJava.Width.ToString)
            Else
                designTimeHtml.Append("200")
            End If
            designTimeHtml.Append(""" height=""")
            If tempJava.Height.Length <> 0 Then
                designTimeHtml.Append(tempJava.Height.ToString)
            Else
                designTimeHtml.Append("200")
            End If

            designTimeHtml.Append(""">" & _
                                "<tr><td align=""center"" valign=""middle"">" & _
                                    "Java Applet" & _
                                "</td></tr></table>")

            Return designTimeHtml.ToString
        End Function
    End Class



End Namespace
