' Forwards requests for configuration style links, fields and styles to one of two back ends,
' picked on each call by Settings.TypeOfConnection. With "WS" a method gets a ConfigWS.ConfigWse
' proxy from GetProxy and calls the method of the same name on it. With "LAN" it builds a new
' Data.ConfigDB on Settings.LANLocation, sets ThrowErrors to True and calls the same-named method
' there. Arguments pass through unchanged and in the same order, and the back end's result is
' returned as is. Any exception on either path goes to BaseClass.Exceptions.HandleError and is
' rethrown as an ApplicationException.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.Services.Protocols
Imports Microsoft.Web.Services2

Namespace beldaVan.Connector
Partial Public Class Config
    Inherits BaseClass

#Region " Config Style Link "
    ''' <summary>
    ''' Returns whatever Integer the chosen back end's FlipConfigStyleLinkRelease gives for the link
    ''' ID. This layer neither reads nor checks that value, so its meaning is set entirely by the
    ''' back end.
    ''' </summary>
    Public Function FlipConfigStyleLinkRelease(ByVal IDConfigStyleLink As Integer) As Integer
        Try
            ' The connection type is read afresh on every call, so changing
            ' Settings.TypeOfConnection at run time switches back ends from the next call on. A
            ' value such as "FILE" matches no Case, and there is no Case Else. The Function then
            ' ends without a Return and yields the Integer default 0, with no exception.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    ' The proxy is requested per call rather than held in a field, so this method
                    ' keeps nothing between requests.
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.FlipConfigStyleLinkRelease(IDConfigStyleLink)

                Case "LAN"
                    ' A new ConfigDB is built for every call from Settings.LANLocation, so this
                    ' class holds no data-layer object between calls.
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    ' ThrowErrors is set on each fresh instance before the data call, because no
                    ' configured instance is reused. The Catch below sees only failures that the
                    ' data object actually throws.
                    oData.ThrowErrors = True
                    Return oData.FlipConfigStyleLinkRelease(IDConfigStyleLink)

            End Select
        Catch ex As Exception
            ' HandleError's result becomes the message of the new exception, and ex is not
            ' attached as InnerException. Callers see the same ApplicationException type whichever
            ' back end failed.
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Passes the link ID to the back end's CopyConfigStyleLink and returns its Integer unchanged.
    ''' On an unmatched connection type the result is 0, like any other Integer method here.
    ''' </summary>
    Public Function CopyConfigStyleLink(ByVal IDConfigStyleLink As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.CopyConfigStyleLink(IDConfigStyleLink)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.CopyConfigStyleLink(IDConfigStyleLink)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Returns all style links as a DataSet and takes no filter argument. On an unmatched
    ''' connection type the Function returns Nothing, so a caller reading Tables should test for
    ''' Nothing first.
    ''' </summary>
    Public Function GetConfigStyleLinkDS() As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetConfigStyleLinkDS()

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetConfigStyleLinkDS()

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Uses the same dispatch as GetConfigStyleLinkDS but returns a
    ''' beldaVan.Transport.ConfigStyleLink array instead of a DataSet. It returns Nothing when no
    ''' Case matches.
    ''' </summary>
    Public Function GetConfigStyleLinkOBJ() As beldaVan.Transport.ConfigStyleLink()
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetConfigStyleLinkOBJ()

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetConfigStyleLinkOBJ()

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Looks up one link by IDConfigStyleLink. What comes back for an ID that does not exist is
    ''' decided by the back end, not here.
    ''' </summary>
    Public Function GetSingleConfigStyleLinkDS(ByVal IDConfigStyleLink As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetSingleConfigStyleLinkDS(IDConfigStyleLink)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetSingleConfigStyleLinkDS(IDConfigStyleLink)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' This is the typed single-item form of GetSingleConfigStyleLinkDS. The error path is
    ''' identical, so a failed lookup surfaces as an ApplicationException rather than a
    ''' back-end-specific type.
    ''' </summary>
    Public Function GetSingleConfigStyleLinkOBJ(ByVal IDConfigStyleLink As Integer) As beldaVan.Transport.ConfigStyleLink
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetSingleConfigStyleLinkOBJ(IDConfigStyleLink)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetSingleConfigStyleLinkOBJ(IDConfigStyleLink)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
#End Region

#Region " Config Fields "
    ''' <summary>
    ''' Returns the back end's Boolean. False is also what an unmatched connection type yields, so a
    ''' False result alone does not show that the back end was reached.
    ''' </summary>
    Public Function DeleteConfigFields(ByVal IDConfigFields As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.DeleteConfigFields(IDConfigFields)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.DeleteConfigFields(IDConfigFields)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Forwards all 23 values by position to AddConfigFields on the proxy or on ConfigDB, with no
    ''' named arguments. Reordering or inserting a parameter here must be matched in both back-end
    ''' signatures. For example, swapping fdSeed and fdIncrement, both Integer, would still compile
    ''' and pass the seed as the increment.
    ''' </summary>
    Public Function AddConfigFields(ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.AddConfigFields(ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.AddConfigFields(ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' The array is declared ByRef. On the LAN path the same array object reaches ConfigDB, so
    ''' element changes it makes are visible to the caller. A new array it assigns reaches the
    ''' caller's variable only if its own parameter is ByRef as well.
    ''' </summary>
    Public Function SaveAllConfigFields(ByRef objConfigFields() As beldaVan.Transport.ConfigFields) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.SaveAllConfigFields(objConfigFields)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    ' The Integer returned here comes straight from ConfigDB.SaveAllConfigFields;
                    ' this method does not count or check the saved items itself.
                    Return oData.SaveAllConfigFields(objConfigFields)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Works like SaveAllConfigFields for a single ConfigFields object, also passed ByRef, and
    ''' returns the back end's Integer unexamined.
    ''' </summary>
    Public Function SaveConfigFields(ByRef objConfigFields As beldaVan.Transport.ConfigFields) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.SaveConfigFields(objConfigFields)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.SaveConfigFields(objConfigFields)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Takes the same 23 values as AddConfigFields, preceded by IDConfigFields, and forwards them
    ''' in that exact order. It returns Boolean where Add returns Integer, so an unmatched
    ''' connection type gives False here but 0 there.
    ''' </summary>
    Public Function UpdateConfigFields(ByVal IDConfigFields As Integer, ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.UpdateConfigFields(IDConfigFields, ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.UpdateConfigFields(IDConfigFields, ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Passes IDConfigFields to the back end's FlipConfigFieldsRelease and returns its Integer
    ''' result. Nothing is checked or cached here before or after the call.
    ''' </summary>
    Public Function FlipConfigFieldsRelease(ByVal IDConfigFields As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.FlipConfigFieldsRelease(IDConfigFields)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.FlipConfigFieldsRelease(IDConfigFields)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Returns the back end's Integer from CopyConfigFields for the given field ID, or 0 when no
    ''' Case matches.
    ''' </summary>
    Public Function CopyConfigFields(ByVal IDConfigFields As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.CopyConfigFields(IDConfigFields)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.CopyConfigFields(IDConfigFields)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Takes ConfigTablesID rather than a field ID, unlike GetSingleConfigFieldsDS, and the back
    ''' end decides which field rows it selects. The result is Nothing on an unmatched connection
    ''' type.
    ''' </summary>
    Public Function GetConfigFieldsDS(ByVal ConfigTablesID As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetConfigFieldsDS(ConfigTablesID)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetConfigFieldsDS(ConfigTablesID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' With TypeOfConnection "LAN", GetConfigFieldsOBJ(7) builds ConfigDB(Settings.LANLocation),
    ''' sets ThrowErrors and returns oData.GetConfigFieldsOBJ(7). With "WS", the same 7 goes to the
    ''' proxy's GetConfigFieldsOBJ instead.
    ''' </summary>
    Public Function GetConfigFieldsOBJ(ByVal ConfigTablesID As Integer) As beldaVan.Transport.ConfigFields()
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetConfigFieldsOBJ(ConfigTablesID)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetConfigFieldsOBJ(ConfigTablesID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Looks up one field by IDConfigFields and returns the back end's DataSet as is, or Nothing
    ''' when no Case matches.
    ''' </summary>
    Public Function GetSingleConfigFieldsDS(ByVal IDConfigFields As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetSingleConfigFieldsDS(IDConfigFields)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetSingleConfigFieldsDS(IDConfigFields)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' This is the typed single-item form of GetSingleConfigFieldsDS, with the same argument,
    ''' dispatch and error wrapping.
    ''' </summary>
    Public Function GetSingleConfigFieldsOBJ(ByVal IDConfigFields As Integer) As beldaVan.Transport.ConfigFields
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetSingleConfigFieldsOBJ(IDConfigFields)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetSingleConfigFieldsOBJ(IDConfigFields)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
#End Region

#Region " Config Styles "
    ''' <summary>
    ''' A failure on either path happens inside the Try, including one raised by GetProxy or by the
    ''' ConfigDB constructor. It is rethrown through HandleError like a failure of the delete
    ''' itself.
    ''' </summary>
    Public Function DeleteConfigStyles(ByVal IDConfigStyles As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.DeleteConfigStyles(IDConfigStyles)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.DeleteConfigStyles(IDConfigStyles)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Forwards five values in order. ConfigID and Release are Integers, while Title, Name and
    ''' Description are all Strings, so a swap among those three Strings would compile unnoticed.
    ''' </summary>
    Public Function AddConfigStyles(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.AddConfigStyles(ConfigID, Title, Name, Description, Release)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.AddConfigStyles(ConfigID, Title, Name, Description, Release)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Has the same ByRef array behaviour as SaveAllConfigFields. On the LAN path ConfigDB receives
    ''' the caller's own ConfigStyles array object.
    ''' </summary>
    Public Function SaveAllConfigStyles(ByRef objConfigStyles() As beldaVan.Transport.ConfigStyles) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.SaveAllConfigStyles(objConfigStyles)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.SaveAllConfigStyles(objConfigStyles)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Passes a single ConfigStyles object ByRef to the back end's SaveConfigStyles and returns its
    ''' Integer.
    ''' </summary>
    Public Function SaveConfigStyles(ByRef objConfigStyles As beldaVan.Transport.ConfigStyles) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.SaveConfigStyles(objConfigStyles)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.SaveConfigStyles(objConfigStyles)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Takes the AddConfigStyles arguments preceded by IDConfigStyles, in the same order, and
    ''' returns the back end's Boolean, or False when no Case matches.
    ''' </summary>
    Public Function UpdateConfigStyles(ByVal IDConfigStyles As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.UpdateConfigStyles(IDConfigStyles, ConfigID, Title, Name, Description, Release)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.UpdateConfigStyles(IDConfigStyles, ConfigID, Title, Name, Description, Release)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Returns the back end's Integer from FlipConfigStylesRelease for the given style ID
    ''' unchanged.
    ''' </summary>
    Public Function FlipConfigStylesRelease(ByVal IDConfigStyles As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.FlipConfigStylesRelease(IDConfigStyles)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.FlipConfigStylesRelease(IDConfigStyles)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Returns the back end's Integer from CopyConfigStyles, or 0 on an unmatched connection type.
    ''' </summary>
    Public Function CopyConfigStyles(ByVal IDConfigStyles As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.CopyConfigStyles(IDConfigStyles)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.CopyConfigStyles(IDConfigStyles)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Filters by ConfigID, the same value AddConfigStyles and UpdateConfigStyles accept. The back
    ''' end decides which styles it selects for that ID.
    ''' </summary>
    Public Function GetConfigStylesDS(ByVal ConfigID As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetConfigStylesDS(ConfigID)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetConfigStylesDS(ConfigID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' This is the typed form of GetConfigStylesDS. It returns a beldaVan.Transport.ConfigStyles
    ''' array, or Nothing when the connection type is neither "WS" nor "LAN".
    ''' </summary>
    Public Function GetConfigStylesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigStyles()
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    Return ws.GetConfigStylesOBJ(ConfigID)

                Case "LAN"
                    Dim oData As New Data.ConfigDB(Settings.LANLocation)
                    oData.ThrowErrors = True
                    Return oData.GetConfigStylesOBJ(ConfigID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try
    End Function
#End Region

End Class
End Namespace
