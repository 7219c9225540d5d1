' Gives the rest of the program one entry point for reading and writing face links, faces, skins,
' skin style attributes, skin styles, elements, face groups and face layouts, whichever of two
' backends the settings pick. Each public method reads Settings.TypeOfConnection on every call.
' "WS" sends the call through a new ElementsWS.ElementsWse proxy built by GetProxy, and "LAN"
' sends it to a new beldaVan.Data.ElementsDB opened on Settings.LANLocation; in both cases the
' arguments pass through unchanged and in the same order. Failures on either path are caught and
' rethrown as an ApplicationException carrying the text from Exceptions.HandleError. The two
' Friend methods, ReadDataSet and ReadRecord, fill the inherited Cache by calling the DataSet
' getters, so a cached entry holds what a direct call with the same arguments returned at that
' moment.
#Region " Imports "
Option Explicit On
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
#End Region

Namespace beldaVan.Connector

''' <summary>
''' Uses Settings, Cache and SetProxy from BaseClass. The constructor is the only place Settings is
''' assigned, so every method depends on the object passed in there. If Settings is Nothing, reading
''' TypeOfConnection throws inside the method's Try, and the caller gets the wrapped
''' ApplicationException rather than a raw NullReferenceException.
''' </summary>
Public Class Elements
    Inherits BaseClass

#Region " Construtors "
    ''' <summary>
    ''' Settings arrives ByRef, but only its current value is stored. Reassigning the caller's
    ''' variable afterwards does not change the object this instance reads TypeOfConnection and
    ''' LANLocation from.
    ''' </summary>
    Public Sub New(ByRef Settings As AppSettings)
        ' The base constructor runs first, so whatever BaseClass prepares is in place before
        ' Settings is assigned on the next line.
        MyBase.New()
        Me.Settings = Settings
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Builds a new proxy on each call and hands it to the inherited SetProxy with the relative
    ''' path "services/elements.asmx". Every "WS" branch in the class goes through here, so a change
    ''' to that path or to proxy setup affects all web-service calls at once. Because it is Public,
    ''' callers can also use the returned proxy directly, and such calls bypass the connection
    ''' switch and error wrapping the other methods add.
    ''' </summary>
    Public Function GetProxy() As ElementsWS.ElementsWse
        Dim proxy As New ElementsWS.ElementsWse
        Me.SetProxy(proxy, "services/elements.asmx")
        Return proxy
    End Function

    ''' <summary>
    ''' Removes one face link by ID and passes back the backend's Boolean. If TypeOfConnection is
    ''' neither "WS" nor "LAN", no Case matches and no Return runs, so Visual Basic returns the
    ''' default False. A misconfigured connection therefore looks the same to the caller as a delete
    ''' the backend reported as failed.
    ''' </summary>
    Public Function DeleteFaceLink(ByVal IDFaceLink As Integer) As Boolean
        Try
            ' The connection type is read on each call rather than fixed at construction. The two
            ' Case labels are the only values that reach a backend.
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    ' A proxy is created per call and never reused, so no proxy state is shared
                    ' between calls of this class.
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteFaceLink(IDFaceLink)
                Case "LAN"
                    ' A data object is created per call on Settings.LANLocation; no instance is
                    ' shared between methods or calls.
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    ' Set on every new instance before its first use. Each add, save, update,
                    ' flip, copy, delete and get wrapper does this, while UpdateElOrder,
                    ' GetTabByElementsID, CountElementsByConfig, GetElementsByConfigIDDS and
                    ' GetFaceByModule call ElementsDB without setting it.
                    db.ThrowErrors = True
                    Return db.DeleteFaceLink(IDFaceLink)
            End Select
        Catch rEx As Exception
            ' Any exception from either path is replaced by an ApplicationException whose message
            ' is the string from Exceptions.HandleError, including one raised while building the
            ' proxy or the data object. The original exception is not attached as InnerException,
            ' so callers can tell failures apart only by that message.
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Passes eight values, in a fixed order, to AddFaceLink on the chosen backend and returns its
    ''' Integer; an unknown connection type yields 0. oWidth, oHeight and oClass go through as
    ''' strings with no check or conversion in this class.
    ''' </summary>
    Public Function AddFaceLink(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddFaceLink(CreatedByUsersID, CreatedDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddFaceLink(CreatedByUsersID, CreatedDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Hands the whole FaceLink array to the backend in a single call and returns its Integer, or 0
    ''' for an unknown connection type. The array is declared ByRef, but whether it is replaced
    ''' depends on the called method, not this wrapper. An empty or Nothing array is forwarded as
    ''' is.
    ''' </summary>
    Public Function SaveAllFaceLink(ByRef objFaceLink() As Transport.FaceLink) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllFaceLink(objFaceLink)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllFaceLink(objFaceLink)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Single-object counterpart of SaveAllFaceLink. The FaceLink is forwarded ByRef and the
    ''' Integer comes straight back, or 0 when neither Case matches. Use it when the caller already
    ''' holds a Transport.FaceLink, and UpdateFaceLink when it holds separate field values.
    ''' </summary>
    Public Function SaveFaceLink(ByRef objFaceLink As Transport.FaceLink) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveFaceLink(objFaceLink)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveFaceLink(objFaceLink)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Takes IDFaceLink followed by the same eight fields as AddFaceLink, in the same order.
    ''' Because arguments are positional, a change to the field list must be made together in this
    ''' signature, in both backend calls below and in AddFaceLink. Returns the backend's Boolean, or
    ''' False for an unknown connection type.
    ''' </summary>
    Public Function UpdateFaceLink(ByVal IDFaceLink As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateFaceLink(IDFaceLink, CreatedByUsersID, CreatedDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateFaceLink(IDFaceLink, CreatedByUsersID, CreatedDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Forwards only the ID; the backend works out the new release state and its Integer answer is
    ''' returned unchanged. An unknown connection type returns 0, which the caller cannot tell apart
    ''' from a backend that answered 0.
    ''' </summary>
    Public Function FlipFaceLinkRelease(ByVal IDFaceLink As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipFaceLinkRelease(IDFaceLink)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipFaceLinkRelease(IDFaceLink)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Asks the backend to duplicate the face link with this ID and returns the Integer it reports,
    ''' or 0 when the connection type matches neither Case. Both paths here send only the ID, unlike
    ''' CopyElements.
    ''' </summary>
    Public Function CopyFaceLink(ByVal IDFaceLink As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopyFaceLink(IDFaceLink)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopyFaceLink(IDFaceLink)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' FaceLayoutID and ElementsID are required and ShowAll defaults to False, so GetFaceLinkDS(3,
    ''' 8) sends (3, 8, False) to the backend. ReadDataSet uses -1, -1 and False as the fallbacks
    ''' for these three positions. Returns Nothing when the connection type is unknown.
    ''' </summary>
    Public Function GetFaceLinkDS(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFaceLinkDS(FaceLayoutID, ElementsID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFaceLinkDS(FaceLayoutID, ElementsID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Same filter as GetFaceLinkDS, but the backend returns Transport.FaceLink objects instead of
    ''' a DataSet, so the two must be changed together. ReadDataSet never calls it, so its results
    ''' never go into the cache through this class.
    ''' </summary>
    Public Function GetFaceLinkOBJ(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, Optional ByVal ShowAll As Boolean = False) As Transport.FaceLink()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFaceLinkOBJ(FaceLayoutID, ElementsID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFaceLinkOBJ(FaceLayoutID, ElementsID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Fetches one face link by ID as a DataSet. ReadRecord fills the cache entry keyed Table &amp;
    ''' ":" &amp; ID from this method, so any change to what it returns also changes what readers of
    ''' that key see.
    ''' </summary>
    Public Function GetSingleFaceLinkDS(ByVal IDFaceLink As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFaceLinkDS(IDFaceLink)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFaceLinkDS(IDFaceLink)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed form of GetSingleFaceLinkDS. It returns Nothing when neither Case matches, so callers
    ''' must allow for Nothing before using the result.
    ''' </summary>
    Public Function GetSingleFaceLinkOBJ(ByVal IDFaceLink As Integer) As Transport.FaceLink
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFaceLinkOBJ(IDFaceLink)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFaceLinkOBJ(IDFaceLink)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Deletes by IDFaces on the chosen backend and returns whatever Boolean the backend reports.
    ''' This wrapper makes one backend call only; any effect on related rows is left to that call.
    ''' </summary>
    Public Function DeleteFaces(ByVal IDFaces As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteFaces(IDFaces)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.DeleteFaces(IDFaces)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Forwards fifteen values to AddFaces in declaration order, from CreatedByUsersID through
    ''' imgFile. fGUID is a plain String, so no GUID format is checked here. The Integer result is
    ''' returned as is, or 0 for an unknown connection type.
    ''' </summary>
    Public Function AddFaces(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddFaces(CreatedByUsersID, CreatedDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddFaces(CreatedByUsersID, CreatedDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Batch save of Transport.Faces objects in one backend call. This class does not interpret the
    ''' returned Integer. A failure part-way through reaches the caller only as the wrapped
    ''' ApplicationException.
    ''' </summary>
    Public Function SaveAllFaces(ByRef objFaces() As Transport.Faces) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllFaces(objFaces)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllFaces(objFaces)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Saves one Transport.Faces object, passed by reference, through the selected backend and
    ''' returns its Integer; 0 if no Case runs.
    ''' </summary>
    Public Function SaveFaces(ByRef objFaces As Transport.Faces) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveFaces(objFaces)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveFaces(objFaces)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' IDFaces comes first, then the fifteen AddFaces fields in the same order. Swapping two String
    ''' arguments of the same type, such as PageOnLoad and PageOnRefresh, would still compile and
    ''' send each value into the other's place, so the order must match the backend signatures
    ''' exactly.
    ''' </summary>
    Public Function UpdateFaces(ByVal IDFaces As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateFaces(IDFaces, CreatedByUsersID, CreatedDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateFaces(IDFaces, CreatedByUsersID, CreatedDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Sends only IDFaces; the backend sets the new release state and returns an Integer this
    ''' wrapper does not inspect. An unknown connection type gives 0 with no exception.
    ''' </summary>
    Public Function FlipFacesRelease(ByVal IDFaces As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipFacesRelease(IDFaces)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipFacesRelease(IDFaces)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Duplicates a face on the backend side. The wrapper adds only connection routing and error
    ''' wrapping, and yields 0 for an unknown connection type.
    ''' </summary>
    Public Function CopyFaces(ByVal IDFaces As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopyFaces(IDFaces)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopyFaces(IDFaces)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Both parameters are Optional: GetFacesDS() sends PortalID -1 and ShowAll True, while
    ''' GetFacesDS(2) sends 2 and True. ShowAll defaults to True here but to False in GetFaceLinkDS
    ''' and GetFaceLayoutDS, so leaving it out gives different filters depending on the table.
    ''' ReadDataSet uses the same -1 and True fallbacks.
    ''' </summary>
    Public Function GetFacesDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFacesDS(PortalID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFacesDS(PortalID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed counterpart of GetFacesDS with the same defaults, -1 and True. Keep the two in step,
    ''' since callers may switch between the DataSet and object forms and expect the same filter.
    ''' </summary>
    Public Function GetFacesOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As Transport.Faces()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFacesOBJ(PortalID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFacesOBJ(PortalID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns one face as a DataSet. ReadRecord caches it under a key such as "faces:4" when
    ''' called with Table "faces" and ID 4.
    ''' </summary>
    Public Function GetSingleFacesDS(ByVal IDFaces As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFacesDS(IDFaces)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFacesDS(IDFaces)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed single-face read. It returns Nothing when the connection type matches neither Case,
    ''' and also whenever the backend itself returns Nothing.
    ''' </summary>
    Public Function GetSingleFacesOBJ(ByVal IDFaces As Integer) As Transport.Faces
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFacesOBJ(IDFaces)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFacesOBJ(IDFaces)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Removes a skin by IDSkins and returns the backend's Boolean, or False if the connection type
    ''' is not recognised.
    ''' </summary>
    Public Function DeleteSkins(ByVal IDSkins As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteSkins(IDSkins)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.DeleteSkins(IDSkins)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Passes fourteen values to AddSkins in declaration order, including CssPath and six colour
    ''' strings from BackgroundColor to SelectColor. The colours go through as raw strings; any
    ''' format rule for them is applied by the backend, not here. Returns the Integer answer, or 0
    ''' for an unknown connection type.
    ''' </summary>
    Public Function AddSkins(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddSkins(CreatedByUsersID, CreatedDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddSkins(CreatedByUsersID, CreatedDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Sends an array of Transport.Skins to the backend in one call. This class has no per-item
    ''' loop, so any handling of partial success happens on the backend side.
    ''' </summary>
    Public Function SaveAllSkins(ByRef objSkins() As Transport.Skins) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllSkins(objSkins)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllSkins(objSkins)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Single-skin save by object. The Integer comes back unchanged from whichever backend runs, or
    ''' 0 when neither Case applies.
    ''' </summary>
    Public Function SaveSkins(ByRef objSkins As Transport.Skins) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveSkins(objSkins)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveSkins(objSkins)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' IDSkins is followed by the fourteen AddSkins fields in the same order. With six colour
    ''' Strings among them, a misordered argument still compiles, so the order has to be checked
    ''' against the backend signature by eye.
    ''' </summary>
    Public Function UpdateSkins(ByVal IDSkins As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateSkins(IDSkins, CreatedByUsersID, CreatedDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateSkins(IDSkins, CreatedByUsersID, CreatedDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Toggles through the backend and returns its Integer. On an unknown connection type the
    ''' result is 0 and no exception is raised.
    ''' </summary>
    Public Function FlipSkinsRelease(ByVal IDSkins As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipSkinsRelease(IDSkins)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipSkinsRelease(IDSkins)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Copies by IDSkins with the same routing as CopyFaces and passes the backend's Integer
    ''' through.
    ''' </summary>
    Public Function CopySkins(ByVal IDSkins As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopySkins(IDSkins)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopySkins(IDSkins)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Defaults are PortalID -1 and ShowAll True, so GetSkinsDS(, False) sends -1 and False.
    ''' ReadDataSet calls this for the "skins" table with the same fallbacks, so a cached result
    ''' matches a direct call only when both receive the same two values.
    ''' </summary>
    Public Function GetSkinsDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSkinsDS(PortalID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSkinsDS(PortalID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Object form of GetSkinsDS with identical defaults. ReadDataSet does not call it, so its
    ''' results are not cached by this class.
    ''' </summary>
    Public Function GetSkinsOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As Transport.Skins()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSkinsOBJ(PortalID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSkinsOBJ(PortalID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns a single skin as a DataSet; ReadRecord uses it for the "skins" table.
    ''' </summary>
    Public Function GetSingleSkinsDS(ByVal IDSkins As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleSkinsDS(IDSkins)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleSkinsDS(IDSkins)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed single-skin read through the selected backend. Returns Nothing when no Case applies.
    ''' </summary>
    Public Function GetSingleSkinsOBJ(ByVal IDSkins As Integer) As Transport.Skins
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleSkinsOBJ(IDSkins)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleSkinsOBJ(IDSkins)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Deletes one skin style attribute. Returns the backend's Boolean, or False for an unknown
    ''' connection type.
    ''' </summary>
    Public Function DeleteSkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteSkinStyleAttr(IDSkinStyleAttr)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.DeleteSkinStyleAttr(IDSkinStyleAttr)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Forwards nine values to AddSkinStyleAttr, starting with SkinStylesID. StyleType and
    ''' StyleAdjust are Integers; StyleColor, StyleFile, StyleValue and StyleDefinition are Strings.
    ''' All are passed without checks.
    ''' </summary>
    Public Function AddSkinStyleAttr(ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddSkinStyleAttr(SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddSkinStyleAttr(SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function


    ''' <summary>
    ''' Batch save for a Transport.SkinStyleAttr array in one backend call; the Integer is returned
    ''' as received.
    ''' </summary>
    Public Function SaveAllSkinStyleAttr(ByRef objSkinStyleAttr() As Transport.SkinStyleAttr) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllSkinStyleAttr(objSkinStyleAttr)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllSkinStyleAttr(objSkinStyleAttr)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function


    ''' <summary>
    ''' Saves a single SkinStyleAttr object, passed by reference. Returns 0 when neither Case runs.
    ''' </summary>
    Public Function SaveSkinStyleAttr(ByRef objSkinStyleAttr As Transport.SkinStyleAttr) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveSkinStyleAttr(objSkinStyleAttr)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveSkinStyleAttr(objSkinStyleAttr)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' IDSkinStyleAttr is followed by the nine AddSkinStyleAttr fields in the same order. Four
    ''' adjacent String parameters make a swap easy to miss, and the compiler will not catch it.
    ''' </summary>
    Public Function UpdateSkinStyleAttr(ByVal IDSkinStyleAttr As Integer, ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateSkinStyleAttr(IDSkinStyleAttr, SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateSkinStyleAttr(IDSkinStyleAttr, SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Flips by ID; the backend decides the new state and its Integer is returned untouched.
    ''' </summary>
    Public Function FlipSkinStyleAttrRelease(ByVal IDSkinStyleAttr As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipSkinStyleAttrRelease(IDSkinStyleAttr)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipSkinStyleAttrRelease(IDSkinStyleAttr)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Duplicates an attribute by ID through the backend and forwards the Integer result.
    ''' </summary>
    Public Function CopySkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopySkinStyleAttr(IDSkinStyleAttr)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopySkinStyleAttr(IDSkinStyleAttr)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Takes no filter, so every call asks the backend for the same unfiltered set. ReadDataSet
    ''' calls it for "skinstyleattr" without using the Parameters, although those Parameters still
    ''' go into ReturnKey when the key is built.
    ''' </summary>
    Public Function GetSkinStyleAttrDS() As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSkinStyleAttrDS()
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSkinStyleAttrDS()
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered typed list of skin style attributes. Returns Nothing if the connection type is
    ''' unknown.
    ''' </summary>
    Public Function GetSkinStyleAttrOBJ() As Transport.SkinStyleAttr()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSkinStyleAttrOBJ()
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSkinStyleAttrOBJ()
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns one attribute as a DataSet; ReadRecord uses it for "skinstyleattr".
    ''' </summary>
    Public Function GetSingleSkinStyleAttrDS(ByVal IDSkinStyleAttr As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleSkinStyleAttrDS(IDSkinStyleAttr)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleSkinStyleAttrDS(IDSkinStyleAttr)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed single read of an attribute. Returns Nothing when the connection type is not
    ''' recognised.
    ''' </summary>
    Public Function GetSingleSkinStyleAttrOBJ(ByVal IDSkinStyleAttr As Integer) As Transport.SkinStyleAttr
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleSkinStyleAttrOBJ(IDSkinStyleAttr)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleSkinStyleAttrOBJ(IDSkinStyleAttr)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Deletes by IDSkinStyles. Returns False when neither backend is selected.
    ''' </summary>
    Public Function DeleteSkinStyles(ByVal IDSkinStyles As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteSkinStyles(IDSkinStyles)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.DeleteSkinStyles(IDSkinStyles)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Sends five values to the backend in this order: SkinsID, ConfigStylesID, Title, Name and
    ''' Release. The Integer answer is returned, or 0 for an unknown connection type.
    ''' </summary>
    Public Function AddSkinStyles(ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddSkinStyles(SkinsID, ConfigStylesID, Title, Name, Release)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddSkinStyles(SkinsID, ConfigStylesID, Title, Name, Release)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' One-call batch save of a Transport.SkinStyles array, with the backend's Integer passed back.
    ''' </summary>
    Public Function SaveAllSkinStyles(ByRef objSkinStyles() As Transport.SkinStyles) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllSkinStyles(objSkinStyles)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllSkinStyles(objSkinStyles)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Saves one SkinStyles object by reference and forwards the result.
    ''' </summary>
    Public Function SaveSkinStyles(ByRef objSkinStyles As Transport.SkinStyles) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveSkinStyles(objSkinStyles)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveSkinStyles(objSkinStyles)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' IDSkinStyles comes first, then the five AddSkinStyles fields. SkinsID and ConfigStylesID are
    ''' adjacent Integers, so swapping them compiles without warning.
    ''' </summary>
    Public Function UpdateSkinStyles(ByVal IDSkinStyles As Integer, ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateSkinStyles(IDSkinStyles, SkinsID, ConfigStylesID, Title, Name, Release)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateSkinStyles(IDSkinStyles, SkinsID, ConfigStylesID, Title, Name, Release)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Flips the release state of one skin style on the backend. Returns 0 if no Case runs.
    ''' </summary>
    Public Function FlipSkinStylesRelease(ByVal IDSkinStyles As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipSkinStylesRelease(IDSkinStyles)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipSkinStylesRelease(IDSkinStyles)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Duplicates a skin style by ID and forwards the Integer the backend returns.
    ''' </summary>
    Public Function CopySkinStyles(ByVal IDSkinStyles As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopySkinStyles(IDSkinStyles)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopySkinStyles(IDSkinStyles)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered DataSet of skin styles. ReadDataSet calls it for the "skinstyles" table, ignoring
    ''' any Parameters apart from their use in the cache key.
    ''' </summary>
    Public Function GetSkinStylesDS() As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSkinStylesDS()
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSkinStylesDS()
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered typed list of skin styles. Returns Nothing when the connection type is not
    ''' recognised.
    ''' </summary>
    Public Function GetSkinStylesOBJ() As Transport.SkinStyles()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSkinStylesOBJ()
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSkinStylesOBJ()
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns one skin style as a DataSet; ReadRecord uses it for "skinstyles".
    ''' </summary>
    Public Function GetSingleSkinStylesDS(ByVal IDSkinStyles As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleSkinStylesDS(IDSkinStyles)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleSkinStylesDS(IDSkinStyles)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed single read of a skin style. Returns Nothing on an unknown connection type.
    ''' </summary>
    Public Function GetSingleSkinStylesOBJ(ByVal IDSkinStyles As Integer) As Transport.SkinStyles
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleSkinStylesOBJ(IDSkinStyles)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleSkinStylesOBJ(IDSkinStyles)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Deletes an element by IDElements. Returns the backend's Boolean, or False for an unknown
    ''' connection type.
    ''' </summary>
    Public Function DeleteElements(ByVal IDElements As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteElements(IDElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.DeleteElements(IDElements)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Forwards sixty-eight positional values, from ElOrder through PopupBarID, identically on both
    ''' paths. The ElColA group runs Left, Right, Center, Header, Footer, while the ElColV group
    ''' runs Left, Center, Right, Header, Footer, so the two groups are not in parallel order and
    ''' must be matched to the backend one by one. The Integer result is returned, or 0 for an
    ''' unknown connection type.
    ''' </summary>
    Public Function AddElements(ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal ElImgOff As String, ByVal ElImgOn As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, ByVal ElColHeader As String, ByVal ElColFooter As String, ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, ByVal PopupBarID As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddElements(ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddElements(ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Batch save of Transport.Elements in one backend call. This is the compact alternative to
    ''' calling UpdateElements with its long argument list for each element.
    ''' </summary>
    Public Function SaveAllElements(ByRef objElements() As Transport.Elements) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllElements(objElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllElements(objElements)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Saves one element object by reference. The whole record travels as a single
    ''' Transport.Elements, avoiding positional mistakes in the long argument list.
    ''' </summary>
    Public Function SaveElements(ByRef objElements As Transport.Elements) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveElements(objElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveElements(objElements)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' IDElements is followed by the sixty-eight AddElements fields in the same order. Any field
    ''' added or removed must change this signature, AddElements and all four backend calls
    ''' together. Returns the backend's Boolean, or False for an unknown connection type.
    ''' </summary>
    Public Function UpdateElements(ByVal IDElements As Integer, ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal ElImgOff As String, ByVal ElImgOn As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, ByVal ElColHeader As String, ByVal ElColFooter As String, ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, ByVal PopupBarID As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateElements(IDElements, ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateElements(IDElements, ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Flips an element's release state on the backend and returns the Integer it reports.
    ''' </summary>
    Public Function FlipElementsRelease(ByVal IDElements As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipElementsRelease(IDElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipElementsRelease(IDElements)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' The two paths differ: the web-service call sends only IDElements, while the LAN call adds a
    ''' second argument of "". Any meaning of that second argument is defined by
    ''' ElementsDB.CopyElements, and the web-service side receives nothing in its place.
    ''' </summary>
    Public Function CopyElements(ByVal IDElements As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopyElements(IDElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopyElements(IDElements, "")
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' All four parameters are Optional: GetElementsDS(5) sends TabID 5, PortalID -1, ShowAll True
    ''' and ShowTabName False. ReadDataSet uses the same fallbacks, -1, -1, True and False, in the
    ''' same positions.
    ''' </summary>
    Public Function GetElementsDS(Optional ByVal TabID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True, Optional ByVal ShowTabName As Boolean = False) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetElementsDS(TabID, PortalID, ShowAll, ShowTabName)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetElementsDS(TabID, PortalID, ShowAll, ShowTabName)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Object form of GetElementsDS with the same four defaults. Keep the two signatures matched.
    ''' </summary>
    Public Function GetElementsOBJ(Optional ByVal TabID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True, Optional ByVal ShowTabName As Boolean = False) As Transport.Elements()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetElementsOBJ(TabID, PortalID, ShowAll, ShowTabName)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetElementsOBJ(TabID, PortalID, ShowAll, ShowTabName)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns a single element as a DataSet; ReadRecord uses it for the "elements" table.
    ''' </summary>
    Public Function GetSingleElementsDS(ByVal IDElements As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleElementsDS(IDElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleElementsDS(IDElements)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed single-element read. Returns Nothing when the connection type is not recognised.
    ''' </summary>
    Public Function GetSingleElementsOBJ(ByVal IDElements As Integer) As Transport.Elements
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleElementsOBJ(IDElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleElementsOBJ(IDElements)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Deletes a face group by ID. Returns the backend's Boolean, or False when no Case runs.
    ''' </summary>
    Public Function DeleteFaceGroups(ByVal IDFaceGroups As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteFaceGroups(IDFaceGroups)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.DeleteFaceGroups(IDFaceGroups)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Forwards eleven values to AddFaceGroups, from CreatedByUsersID through SkinsID. fgGUID and
    ''' FilePath are plain Strings, passed without checks. Returns the Integer answer, or 0 for an
    ''' unknown connection type.
    ''' </summary>
    Public Function AddFaceGroups(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddFaceGroups(CreatedByUsersID, CreatedDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddFaceGroups(CreatedByUsersID, CreatedDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Batch save of a Transport.FaceGroups array in one backend call; the result is passed
    ''' through.
    ''' </summary>
    Public Function SaveAllFaceGroups(ByRef objFaceGroups() As Transport.FaceGroups) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllFaceGroups(objFaceGroups)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllFaceGroups(objFaceGroups)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Saves one face group object by reference. Returns 0 when neither Case matches.
    ''' </summary>
    Public Function SaveFaceGroups(ByRef objFaceGroups As Transport.FaceGroups) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveFaceGroups(objFaceGroups)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveFaceGroups(objFaceGroups)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' IDFaceGroups is followed by the eleven AddFaceGroups fields in the same order. iName, Title
    ''' and Description are adjacent Strings, so an accidental swap compiles.
    ''' </summary>
    Public Function UpdateFaceGroups(ByVal IDFaceGroups As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateFaceGroups(IDFaceGroups, CreatedByUsersID, CreatedDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateFaceGroups(IDFaceGroups, CreatedByUsersID, CreatedDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Flips a face group's release state through the backend and forwards the Integer.
    ''' </summary>
    Public Function FlipFaceGroupsRelease(ByVal IDFaceGroups As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipFaceGroupsRelease(IDFaceGroups)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipFaceGroupsRelease(IDFaceGroups)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Duplicates a face group by ID on the backend and returns its Integer.
    ''' </summary>
    Public Function CopyFaceGroups(ByVal IDFaceGroups As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopyFaceGroups(IDFaceGroups)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopyFaceGroups(IDFaceGroups)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Defaults are PortalID -1 and ShowAll True, matching GetFacesDS and GetSkinsDS. ReadDataSet
    ''' uses the same fallbacks for "facegroups".
    ''' </summary>
    Public Function GetFaceGroupsDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFaceGroupsDS(PortalID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFaceGroupsDS(PortalID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed list form of GetFaceGroupsDS with the same defaults.
    ''' </summary>
    Public Function GetFaceGroupsOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As Transport.FaceGroups()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFaceGroupsOBJ(PortalID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFaceGroupsOBJ(PortalID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns one face group as a DataSet; ReadRecord uses it for "facegroups".
    ''' </summary>
    Public Function GetSingleFaceGroupsDS(ByVal IDFaceGroups As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFaceGroupsDS(IDFaceGroups)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFaceGroupsDS(IDFaceGroups)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed single face group. Returns Nothing when the connection type is unknown.
    ''' </summary>
    Public Function GetSingleFaceGroupsOBJ(ByVal IDFaceGroups As Integer) As Transport.FaceGroups
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFaceGroupsOBJ(IDFaceGroups)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFaceGroupsOBJ(IDFaceGroups)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Deletes a face layout by ID. Returns False when no backend is chosen.
    ''' </summary>
    Public Function DeleteFaceLayout(ByVal IDFaceLayout As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.DeleteFaceLayout(IDFaceLayout)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.DeleteFaceLayout(IDFaceLayout)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Forwards twelve values to AddFaceLayout. fRow and fCol are adjacent Integers, and fWidth and
    ''' fHeight adjacent Strings, so each pair can be swapped without a compile error. Returns the
    ''' Integer answer, or 0 for an unknown connection type.
    ''' </summary>
    Public Function AddFaceLayout(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.AddFaceLayout(CreatedByUsersID, CreatedDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.AddFaceLayout(CreatedByUsersID, CreatedDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function


    ''' <summary>
    ''' Batch save of a Transport.FaceLayout array in a single backend call.
    ''' </summary>
    Public Function SaveAllFaceLayout(ByRef objFaceLayout() As Transport.FaceLayout) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveAllFaceLayout(objFaceLayout)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveAllFaceLayout(objFaceLayout)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Saves one face layout object by reference and returns the backend's Integer.
    ''' </summary>
    Public Function SaveFaceLayout(ByRef objFaceLayout As Transport.FaceLayout) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.SaveFaceLayout(objFaceLayout)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.SaveFaceLayout(objFaceLayout)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' IDFaceLayout comes first, then the twelve AddFaceLayout fields in the same order.
    ''' </summary>
    Public Function UpdateFaceLayout(ByVal IDFaceLayout As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer) As Boolean
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.UpdateFaceLayout(IDFaceLayout, CreatedByUsersID, CreatedDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.UpdateFaceLayout(IDFaceLayout, CreatedByUsersID, CreatedDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Flips a face layout's release state on the backend. Returns 0 if no Case runs.
    ''' </summary>
    Public Function FlipFaceLayoutRelease(ByVal IDFaceLayout As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.FlipFaceLayoutRelease(IDFaceLayout)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.FlipFaceLayoutRelease(IDFaceLayout)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Duplicates a face layout by ID and forwards the backend's Integer.
    ''' </summary>
    Public Function CopyFaceLayout(ByVal IDFaceLayout As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CopyFaceLayout(IDFaceLayout)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.CopyFaceLayout(IDFaceLayout)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' FacesID is required, ElementsID defaults to -1 and ShowAll to False, so GetFaceLayoutDS(6)
    ''' sends (6, -1, False). ReadDataSet falls back to -1 for FacesID too, even though this method
    ''' itself gives FacesID no default.
    ''' </summary>
    Public Function GetFaceLayoutDS(ByVal FacesID As Integer, Optional ByVal ElementsID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFaceLayoutDS(FacesID, ElementsID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFaceLayoutDS(FacesID, ElementsID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Object form of GetFaceLayoutDS with the same required FacesID and the same defaults.
    ''' </summary>
    Public Function GetFaceLayoutOBJ(ByVal FacesID As Integer, Optional ByVal ElementsID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As Transport.FaceLayout()
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFaceLayoutOBJ(FacesID, ElementsID, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetFaceLayoutOBJ(FacesID, ElementsID, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns one face layout as a DataSet; ReadRecord uses it for "facelayout".
    ''' </summary>
    Public Function GetSingleFaceLayoutDS(ByVal IDFaceLayout As Integer) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFaceLayoutDS(IDFaceLayout)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFaceLayoutDS(IDFaceLayout)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Typed single face layout. Returns Nothing on an unknown connection type.
    ''' </summary>
    Public Function GetSingleFaceLayoutOBJ(ByVal IDFaceLayout As Integer) As Transport.FaceLayout
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetSingleFaceLayoutOBJ(IDFaceLayout)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.ThrowErrors = True
                    Return db.GetSingleFaceLayoutOBJ(IDFaceLayout)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Being a Sub, it returns nothing. With an unknown connection type no Case runs, so the call
    ''' does nothing and raises no error. The LAN path calls ElementsDB without setting ThrowErrors
    ''' first.
    ''' </summary>
    Public Sub UpdateElOrder(ByVal ElementId As Integer, ByVal ElOrder As Integer)
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    proxy.UpdateElOrder(ElementId, ElOrder)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    db.UpdateElOrder(ElementId, ElOrder)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Sub

    ''' <summary>
    ''' Returns the backend's Integer for the element, or 0 when neither Case runs. The LAN path
    ''' skips the ThrowErrors step used by the add, save and get wrappers.
    ''' </summary>
    Public Function GetTabByElementsID(ByVal IDElements As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetTabByElementsID(IDElements)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    Return db.GetTabByElementsID(IDElements)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' RequirePack defaults to 0, so CountElementsByConfig(9) sends (9, 0). An unknown connection
    ''' type returns 0, the same value as an empty count.
    ''' </summary>
    Public Function CountElementsByConfig(ByVal IDConfig As Integer, Optional ByVal RequirePack As Integer = 0) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.CountElementsByConfig(IDConfig, RequirePack)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    Return db.CountElementsByConfig(IDConfig, RequirePack)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' RequirePack defaults to 0 and ShowAll to False, so GetElementsByConfigIDDS(9) sends (9, 0,
    ''' False). ReadDataSet has no case for this method, so its result is never cached here.
    ''' </summary>
    Public Function GetElementsByConfigIDDS(ByVal ConfigID As Integer, Optional ByVal RequirePack As Integer = 0, Optional ByVal ShowAll As Boolean = False) As DataSet
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetElementsByConfigIDDS(ConfigID, RequirePack, ShowAll)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    Return db.GetElementsByConfigIDDS(ConfigID, RequirePack, ShowAll)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Returns the backend's Integer for the module ID, or 0 when the connection type matches
    ''' neither Case. As with the other helper methods at the end of the class, ThrowErrors is left
    ''' unset on the LAN path.
    ''' </summary>
    Public Function GetFaceByModule(ByVal IDModules As Integer) As Integer
        Try
            Select Case Me.Settings.TypeOfConnection
                Case "WS"
                    Dim proxy As ElementsWS.ElementsWse = Me.GetProxy
                    Return proxy.GetFaceByModule(IDModules)
                Case "LAN"
                    Dim db As New beldaVan.Data.ElementsDB(Me.Settings.LANLocation)
                    Return db.GetFaceByModule(IDModules)
            End Select
        Catch rEx As Exception
            Throw New ApplicationException(Exceptions.HandleError(rEx))
        End Try
    End Function

    ''' <summary>
    ''' Fills the cache for list queries. It picks a getter by the lowercased Table and
    ''' FunctionName, runs it with values read from Parameters, and stores the DataSet under the key
    ''' from CacheManager.ReturnKey. Each of the eight tables accepts only its own "get…ds"
    ''' function; any other name, or an unknown table, adds nothing. There is no Try here, so an
    ''' ApplicationException from the getter propagates to the caller.
    ''' </summary>
    Friend Sub ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception, ByVal Parameters As beldaVan.Cache.funcParameters)
        ' Only the comparison is lowercased; ReturnKey still receives the original Table and
        ' FunctionName, so "Faces" and "faces" reach the same getter but may produce different
        ' keys.
        Select Case Table.ToLower
            Case "facelink"
                Select Case FunctionName.ToLower
                    Case "getfacelinkds"
                        ' In each Parameters(i, d) call, the second argument matches the Optional
                        ' default of the target method at position i. Here that is -1, -1 and
                        ' False, the defaults GetFaceLinkDS and its callers use.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetFaceLinkDS(Parameters(0, -1).Value, Parameters(1, -1).Value, Parameters(2, False).Value), expInfo)
                    Case Else
                        ' Not supported
                End Select
            Case "faces"
                Select Case FunctionName.ToLower
                    Case "getfacesds"
                        ' For GetFacesDS the fallbacks are -1 and True, the same as the method's
                        ' own Optional defaults.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetFacesDS(Parameters(0, -1).Value, Parameters(1, True).Value), expInfo)
                    Case Else
                        ' Not supported
                End Select
            Case "skins"
                Select Case FunctionName.ToLower
                    Case "getskinsds"
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetSkinsDS(Parameters(0, -1).Value, Parameters(1, True).Value), expInfo)
                    Case Else
                        ' Not supported
                End Select
            Case "skinstyleattr"
                Select Case FunctionName.ToLower
                    Case "getskinstyleattrds"
                        ' Called without arguments, because GetSkinStyleAttrDS takes none; the
                        ' Parameters are used only to build the key.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetSkinStyleAttrDS, expInfo)
                    Case Else
                        ' Not supported
                End Select
            Case "skinstyles"
                Select Case FunctionName.ToLower
                    Case "getskinstylesds"
                        ' Same pattern as the skin style attribute case: an unfiltered getter,
                        ' with Parameters used only for the key.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetSkinStylesDS, expInfo)
                    Case Else
                        ' Not supported
                End Select
            Case "elements"
                Select Case FunctionName.ToLower
                    Case "getelementsds"
                        ' Four positions with fallbacks -1, -1, True and False, in the order
                        ' GetElementsDS declares TabID, PortalID, ShowAll and ShowTabName.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetElementsDS(Parameters(0, -1).Value, Parameters(1, -1).Value, Parameters(2, True).Value, Parameters(3, False).Value), expInfo)
                    Case Else
                        ' Not supported
                End Select
            Case "facegroups"
                Select Case FunctionName.ToLower
                    Case "getfacegroupsds"
                        ' Fallbacks -1 and True, matching GetFaceGroupsDS.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetFaceGroupsDS(Parameters(0, -1).Value, Parameters(1, True).Value), expInfo)
                    Case Else
                        ' Not supported
                End Select
            Case "facelayout"
                Select Case FunctionName.ToLower
                    Case "getfacelayoutds"
                        ' FacesID falls back to -1 here although GetFaceLayoutDS requires it;
                        ' ElementsID and ShowAll fall back to -1 and False.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetFaceLayoutDS(Parameters(0, -1).Value, Parameters(1, -1).Value, Parameters(2, False).Value), expInfo)
                    Case Else
                        ' Not supported
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Caches a single row set for one of the same eight tables. It calls the matching GetSingle…DS
    ''' and stores the result under Table &amp; ":" &amp; ID. An unknown table name adds nothing,
    ''' and errors from the getter propagate because there is no Try.
    ''' </summary>
    Friend Sub ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception)
        ' Lowercased only for matching; the key keeps the caller's casing, so Table "FaceLayout"
        ' with ID 7 gives "FaceLayout:7", which is a different key from "facelayout:7".
        Select Case Table.ToLower
            Case "facelink"
                ' The Integer ID becomes text in the concatenation: Table "facelink" with ID 12
                ' stores the GetSingleFaceLinkDS result under "facelink:12".
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleFaceLinkDS(ID), expInfo)
            Case "faces"
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleFacesDS(ID), expInfo)
            Case "skins"
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleSkinsDS(ID), expInfo)
            Case "skinstyleattr"
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleSkinStyleAttrDS(ID), expInfo)
            Case "skinstyles"
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleSkinStylesDS(ID), expInfo)
            Case "elements"
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleElementsDS(ID), expInfo)
            Case "facegroups"
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleFaceGroupsDS(ID), expInfo)
            Case "facelayout"
                Me.Cache.Add(Table & ":" & ID, Me.GetSingleFaceLayoutDS(ID), expInfo)
        End Select
    End Sub

#End Region

End Class

End Namespace
