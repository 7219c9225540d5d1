' Provides one entry point for reading and changing config records, config style attributes and
' config style links, whichever way the application reaches its data. Each public operation reads
' Settings.TypeOfConnection on every call. "WS" sends the call through a new ConfigWse web service
' proxy built by GetProxy. "LAN" sends it to a new ConfigDB opened on Settings.LANLocation with
' ThrowErrors switched on. Both branches receive the same arguments in the same order and return
' the backend's result unchanged. The constructor must set Settings before any operation runs, and
' every failure reaches the caller as an ApplicationException whose message comes from
' Exceptions.HandleError.
Option Explicit On 

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports System.Data
Imports beldaVan.Data

Namespace beldaVan.Connector

    Partial Public Class Config
        Inherits BaseClass

#Region "Constructor"

        ''' <summary>
        ''' Only stores the caller's AppSettings in Settings and prepares nothing else, so the
        ''' connection type and LAN location are looked up again by each operation at the moment it
        ''' runs.
        ''' </summary>
        Public Sub New(ByRef Settings As AppSettings)
            MyBase.New()
            Me.Settings = Settings
        End Sub

#End Region

#Region "Private Local Methods"

        ''' <summary>
        ''' Creates a new proxy on every call and passes it, with the relative path
        ''' "services/config.asmx", to SetProxy before returning it. This keeps the service path and
        ''' any per-proxy setup in one place. No proxy is cached, so each WS operation below gets
        ''' its own instance.
        ''' </summary>
        Public Function GetProxy() As ConfigWS.ConfigWse
            Dim x As New ConfigWS.ConfigWse
            SetProxy(x, "services/config.asmx")
            Return x
        End Function

#End Region

#Region "Config"

        ''' <summary>
        ''' Removes one config record by IDConfig and returns the backend's Boolean. Every method
        ''' below repeats this dispatch shape. If TypeOfConnection is neither "WS" nor "LAN", no
        ''' Case matches and the Try block ends without a Return. The function then returns its
        ''' type's default: False here, 0 for the Integer methods, and Nothing for the DataSet,
        ''' object and array methods.
        ''' </summary>
        Public Function DeleteConfig( _
ByVal IDConfig As Integer) As Boolean

            Try

                ' The value is compared with the two literals exactly as written, so any other
                ' value selects no branch and no backend is contacted.
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        ' Getting the proxy from GetProxy, rather than creating it here, keeps the
                        ' service path defined in a single method for every WS branch.
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.DeleteConfig(IDConfig)
                    Case "LAN"
                        ' A new ConfigDB is built on each call from the current LANLocation, so no
                        ' data object is kept between operations in this class.
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        ' Every LAN branch in this class sets this flag before making its data
                        ' call, so all of them ask ConfigDB for the same error behaviour.
                        objConfig.ThrowErrors = True
                        Return objConfig.DeleteConfig(IDConfig)
                End Select
                

            Catch ex As Exception
                ' Catches exceptions from either branch, including those raised while building the
                ' proxy or the ConfigDB, and passes them to Exceptions.HandleError. Only the
                ' string it returns is kept, as the message of a new ApplicationException. The
                ' original exception is not attached as InnerException, so callers lose its type
                ' and stack trace.
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Creates a config record from its field values and returns the backend's Integer result.
        ''' The ten arguments go out in the same order on both branches. Adding or reordering a
        ''' parameter therefore means changing the signature, the proxy call and the ConfigDB call
        ''' together. With an unmatched connection type it returns 0.
        ''' </summary>
        Public Function AddConfig( _
ByVal Title As String, _
ByVal Name As String, _
ByVal PortalID As Integer, _
ByVal Release As Integer, _
ByVal Description As String, _
ByVal MasterConfigID As Integer, _
ByVal qpGUID As String, _
ByVal cMajor As Integer, _
ByVal cMinor As Integer, _
ByVal cRev As Integer) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.AddConfig(Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.AddConfig(Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Sends a whole array of Transport.Config objects in one call and returns the backend's
        ''' Integer. The array is declared ByRef and handed on. A reassignment of the caller's
        ''' variable reaches the caller only if the called backend method also takes it ByRef.
        ''' </summary>
        Public Function SaveAllConfig( _
ByRef objConfig() As beldaVan.Transport.Config) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.SaveAllConfig(objConfig)
                    Case "LAN"
                        ' Named objConfigL because objConfig is already taken by the parameter,
                        ' and that parameter must still be passed below.
                        Dim objConfigL As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfigL.ThrowErrors = True
                        Return objConfigL.SaveAllConfig(objConfig)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Saves a single Transport.Config through the chosen backend and returns its Integer
        ''' reply. The ByRef parameter is passed on in the same way as in SaveAllConfig.
        ''' </summary>
        Public Function SaveConfig( _
ByRef objConfig As beldaVan.Transport.Config) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.SaveConfig(objConfig)
                    Case "LAN"
                        Dim objConfigL As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfigL.ThrowErrors = True
                        Return objConfigL.SaveConfig(objConfig)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Overwrites the record named by IDConfig with the ten values that follow it, in the same
        ''' order as AddConfig, and returns the backend's Boolean. False also comes back when no
        ''' branch matches, so a False result alone does not show whether the backend was reached.
        ''' </summary>
        Public Function UpdateConfig( _
    ByVal IDConfig As Integer, _
ByVal Title As String, _
ByVal Name As String, _
ByVal PortalID As Integer, _
ByVal Release As Integer, _
ByVal Description As String, _
ByVal MasterConfigID As Integer, _
ByVal qpGUID As String, _
ByVal cMajor As Integer, _
ByVal cMinor As Integer, _
ByVal cRev As Integer) As Boolean

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.UpdateConfig(IDConfig, Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.UpdateConfig(IDConfig, Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Routes one IDConfig to the backend's FlipConfigRelease and relays its Integer reply. Any
        ''' change to the record's Release value is made entirely by the backend.
        ''' </summary>
        Public Function FlipConfigRelease( _
ByVal IDConfig As Integer) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.FlipConfigRelease(IDConfig)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.FlipConfigRelease(IDConfig)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns config records as a DataSet. When the arguments are omitted, PortalID -1 and
        ''' OnlyValue False are sent to whichever backend runs. How those values filter the result
        ''' is decided there.
        ''' </summary>
        Public Function GetConfigDS( _
Optional ByVal PortalID As Integer = -1, _
Optional ByVal OnlyValue As Boolean = False) As DataSet

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetConfigDS(PortalID, OnlyValue)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetConfigDS(PortalID, OnlyValue)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Runs the same query as GetConfigDS, with the same defaults, but returns an array of
        ''' Transport.Config. Callers should check for Nothing, which comes back when the connection
        ''' type matches neither case.
        ''' </summary>
        Public Function GetConfigOBJ( _
Optional ByVal PortalID As Integer = -1, _
Optional ByVal OnlyValue As Boolean = False) As beldaVan.Transport.Config()

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetConfigOBJ(PortalID, OnlyValue)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetConfigOBJ(PortalID, OnlyValue)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Fetches one config record by IDConfig as a DataSet. It returns Nothing when no branch
        ''' matches.
        ''' </summary>
        Public Function GetSingleConfigDS( _
ByVal IDConfig As Integer) As DataSet

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetSingleConfigDS(IDConfig)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigDS(IDConfig)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Typed counterpart of GetSingleConfigDS. It returns a single Transport.Config for
        ''' IDConfig, or Nothing when no branch matches.
        ''' </summary>
        Public Function GetSingleConfigOBJ( _
ByVal IDConfig As Integer) As beldaVan.Transport.Config

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetSingleConfigOBJ(IDConfig)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigOBJ(IDConfig)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function


#End Region

#Region "ConfigStyleAttr"

        ''' <summary>
        ''' Style attribute operations follow the config pattern and still go through the same
        ''' ConfigWse proxy and ConfigDB class, so no other service path or data class is involved.
        ''' This one deletes by IDConfigStyleAttr and returns the backend's Boolean.
        ''' </summary>
        Public Function DeleteConfigStyleAttr( _
ByVal IDConfigStyleAttr As Integer) As Boolean

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.DeleteConfigStyleAttr(IDConfigStyleAttr)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.DeleteConfigStyleAttr(IDConfigStyleAttr)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Creates a style attribute under the style given by ConfigStylesID and returns the
        ''' backend's Integer. The nine values are forwarded in declaration order on both branches,
        ''' so they must stay aligned with both backend signatures.
        ''' </summary>
        Public Function AddConfigStyleAttr( _
ByVal ConfigStylesID As Integer, _
ByVal StyleType As Integer, _
ByVal StyleName As String, _
ByVal StyleAdjust As Integer, _
ByVal StyleColor As String, _
ByVal StyleFile As String, _
ByVal StyleValue As String, _
ByVal StyleDefinition As String, _
ByVal Release As Integer) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.AddConfigStyleAttr(ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.AddConfigStyleAttr(ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Saves an array of Transport.ConfigStyleAttr in one backend call. The ByRef array behaves
        ''' as described for SaveAllConfig.
        ''' </summary>
        Public Function SaveAllConfigStyleAttr( _
ByRef objConfigStyleAttr() As beldaVan.Transport.ConfigStyleAttr) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.SaveAllConfigStyleAttr(objConfigStyleAttr)
                    Case "LAN"
                        Dim objConfigL As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfigL.ThrowErrors = True
                        Return objConfigL.SaveAllConfigStyleAttr(objConfigStyleAttr)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Saves a single style attribute object and returns the backend's Integer reply, or 0 if
        ''' no connection type matches.
        ''' </summary>
        Public Function SaveConfigStyleAttr( _
ByRef objConfigStyleAttr As beldaVan.Transport.ConfigStyleAttr) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.SaveConfigStyleAttr(objConfigStyleAttr)
                    Case "LAN"
                        Dim objConfigL As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfigL.ThrowErrors = True
                        Return objConfigL.SaveConfigStyleAttr(objConfigStyleAttr)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Overwrites the attribute identified by IDConfigStyleAttr with the nine values that
        ''' follow, in the same order as AddConfigStyleAttr. It returns the backend's Boolean, or
        ''' False when no branch runs.
        ''' </summary>
        Public Function UpdateConfigStyleAttr( _
    ByVal IDConfigStyleAttr As Integer, _
ByVal ConfigStylesID As Integer, _
ByVal StyleType As Integer, _
ByVal StyleName As String, _
ByVal StyleAdjust As Integer, _
ByVal StyleColor As String, _
ByVal StyleFile As String, _
ByVal StyleValue As String, _
ByVal StyleDefinition As String, _
ByVal Release As Integer) As Boolean

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.UpdateConfigStyleAttr(IDConfigStyleAttr, ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.UpdateConfigStyleAttr(IDConfigStyleAttr, ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Relays a release change for one style attribute to the backend and returns its Integer
        ''' unchanged. This class keeps no state about the result.
        ''' </summary>
        Public Function FlipConfigStyleAttrRelease( _
ByVal IDConfigStyleAttr As Integer) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.FlipConfigStyleAttrRelease(IDConfigStyleAttr)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.FlipConfigStyleAttrRelease(IDConfigStyleAttr)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Asks the backend to duplicate the style attribute given by IDConfigStyleAttr and returns
        ''' the backend's Integer as is. No copying happens locally.
        ''' </summary>
        Public Function CopyConfigStyleAttr( _
ByVal IDConfigStyleAttr As Integer) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.CopyConfigStyleAttr(IDConfigStyleAttr)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.CopyConfigStyleAttr(IDConfigStyleAttr)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Unlike GetConfigDS, this takes no filter arguments. The backend's unfiltered call
        ''' decides which style attributes come back in the DataSet.
        ''' </summary>
        Public Function GetConfigStyleAttrDS() As DataSet

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetConfigStyleAttrDS()
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetConfigStyleAttrDS()
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Typed counterpart of GetConfigStyleAttrDS. It returns an array of
        ''' Transport.ConfigStyleAttr, or Nothing when the connection type matches neither case.
        ''' </summary>
        Public Function GetConfigStyleAttrOBJ() As beldaVan.Transport.ConfigStyleAttr()

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetConfigStyleAttrOBJ()
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetConfigStyleAttrOBJ()
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Fetches one style attribute by IDConfigStyleAttr as a DataSet. It returns Nothing when
        ''' no branch matches.
        ''' </summary>
        Public Function GetSingleConfigStyleAttrDS( _
ByVal IDConfigStyleAttr As Integer) As DataSet

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetSingleConfigStyleAttrDS(IDConfigStyleAttr)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigStyleAttrDS(IDConfigStyleAttr)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns one Transport.ConfigStyleAttr for the given ID from whichever backend is
        ''' selected, or Nothing when no branch matches.
        ''' </summary>
        Public Function GetSingleConfigStyleAttrOBJ( _
ByVal IDConfigStyleAttr As Integer) As beldaVan.Transport.ConfigStyleAttr

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.GetSingleConfigStyleAttrOBJ(IDConfigStyleAttr)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigStyleAttrOBJ(IDConfigStyleAttr)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function


#End Region

#Region "ConfigStyleLink"

        ''' <summary>
        ''' Style link operations use the same proxy, data class and error handling as the sections
        ''' above. This one deletes a link by IDConfigStyleLink and returns the backend's Boolean.
        ''' </summary>
        Public Function DeleteConfigStyleLink( _
ByVal IDConfigStyleLink As Integer) As Boolean

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.DeleteConfigStyleLink(IDConfigStyleLink)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.DeleteConfigStyleLink(IDConfigStyleLink)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Creates a link record from ConfigStylesID, ModuleDefID and Release, forwarded in that
        ''' order, and returns the backend's Integer. It returns 0 if neither branch runs.
        ''' </summary>
        Public Function AddConfigStyleLink( _
ByVal ConfigStylesID As Integer, _
ByVal ModuleDefID As Integer, _
ByVal Release As Integer) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.AddConfigStyleLink(ConfigStylesID, ModuleDefID, Release)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.AddConfigStyleLink(ConfigStylesID, ModuleDefID, Release)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Saves an array of Transport.ConfigStyleLink in one backend call. A reassignment of the
        ''' ByRef array reaches the caller only if the backend method also takes it ByRef.
        ''' </summary>
        Public Function SaveAllConfigStyleLink( _
ByRef objConfigStyleLink() As beldaVan.Transport.ConfigStyleLink) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.SaveAllConfigStyleLink(objConfigStyleLink)
                    Case "LAN"
                        Dim objConfigL As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfigL.ThrowErrors = True
                        Return objConfigL.SaveAllConfigStyleLink(objConfigStyleLink)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Saves one Transport.ConfigStyleLink and relays the backend's Integer reply.
        ''' </summary>
        Public Function SaveConfigStyleLink( _
ByRef objConfigStyleLink As beldaVan.Transport.ConfigStyleLink) As Integer

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.SaveConfigStyleLink(objConfigStyleLink)
                    Case "LAN"
                        Dim objConfigL As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfigL.ThrowErrors = True
                        Return objConfigL.SaveConfigStyleLink(objConfigStyleLink)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Overwrites the link named by IDConfigStyleLink with the three values that follow, in the
        ''' same order as AddConfigStyleLink. It returns the backend's Boolean, or False when no
        ''' branch runs.
        ''' </summary>
        Public Function UpdateConfigStyleLink( _
    ByVal IDConfigStyleLink As Integer, _
ByVal ConfigStylesID As Integer, _
ByVal ModuleDefID As Integer, _
ByVal Release As Integer) As Boolean

            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim x As ConfigWS.ConfigWse = GetProxy()
                        Return x.UpdateConfigStyleLink(IDConfigStyleLink, ConfigStylesID, ModuleDefID, Release)
                    Case "LAN"
                        Dim objConfig As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.UpdateConfigStyleLink(IDConfigStyleLink, ConfigStylesID, ModuleDefID, Release)
                End Select
                

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function


#End Region

    End Class

End Namespace
