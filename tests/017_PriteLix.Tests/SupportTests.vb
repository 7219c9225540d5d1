Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support
Imports Xunit

Public Class SupportTests

    Private Class GreetingTransform
        Inherits XSLTTransformation.TransformClass

        Public Overrides Function GetXsltArgumentList() As XsltArgumentList
            Dim args As New XsltArgumentList
            args.AddParam("greeting", "", "Hello")
            Return args
        End Function

        Public Overrides Function GetXmlTextReader() As XmlTextReader
            Return New XmlTextReader(New StringReader("<people><name>Ann</name><name>Bob</name></people>"))
        End Function

        Public Overrides Function GetXPathNavigator() As XPathNavigator
            Return New XPathDocument(New StringReader( _
                "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" & _
                "<xsl:output method=""text""/><xsl:param name=""greeting""/>" & _
                "<xsl:template match=""/""><xsl:for-each select=""people/name""><xsl:value-of select=""$greeting""/>,<xsl:value-of select="".""/>;</xsl:for-each></xsl:template>" & _
                "</xsl:stylesheet>")).CreateNavigator()
        End Function

End Class

    <Fact>
    Public Sub TransformAppliesTheStylesheetToTheXml()
        Assert.Equal("Hello,Ann;Hello,Bob;", New GreetingTransform().Transform())
    End Sub

    <Fact>
    Public Sub CDBNullGivesTheTypeDefaultForNullsAndKeepsValues()
        Assert.Equal(0, DBConvertNulls.CDBNull(DBNull.Value, DBConvertNulls.DBDataTypes.DBInteger))
        Assert.Equal("", DBConvertNulls.CDBNull(Nothing, GetType(String)))
        Assert.Equal(False, DBConvertNulls.CDBNull(DBNull.Value, "System.Boolean"))
        Assert.Null(DBConvertNulls.CDBNull(DBNull.Value, DBConvertNulls.DBDataTypes.Object))
        Assert.Equal("abc", DBConvertNulls.CDBNull("abc", DBConvertNulls.DBDataTypes.NVarChar))
        Assert.Equal(7, DBConvertNulls.CDBNull(7, DBConvertNulls.DBDataTypes.Int32))
    End Sub

    <Fact>
    Public Sub TagItTagsWordsOutsideLinksOnly()
        Dim attributes As New Hashtable
        attributes.Add("href", "glossary.aspx")
        Dim html As String = HTMLManipulator.TagIt("a", "xml", "XML here, <a href=""x"">xml</a>", New String() {"a"}, attributes)
        Assert.Equal("<a href=""glossary.aspx"">XML</a> here, <a href=""x"">xml</a>", html)
    End Sub

    <Fact>
    Public Sub PublishWritesToTheConfiguredPublishers()
        File.Delete("PriteLix.Tests.Log.txt")
        File.Delete("PriteLix.Tests.ErrorLog.xml")
        ExceptionManager.Publish(New InvalidOperationException("disk full"))
        Assert.Contains("disk full", File.ReadAllText("PriteLix.Tests.Log.txt"))
        Dim doc As New XmlDocument
        doc.Load("PriteLix.Tests.ErrorLog.xml")
        Assert.Equal("disk full", doc.SelectSingleNode("//Exception/@Message").Value)
    End Sub


End Class
