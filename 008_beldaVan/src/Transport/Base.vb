' Abstract base for transport objects, supplying state flags, error and property-change events,
' and lazily resolved Settings and Properties objects. None of the three backing objects
' (settings, properties, cache) is serialized. Settings is refetched from the CacheManager under
' the key "settings". Properties is taken from the cache under the table name plus ":properties",
' or else built from the config file that Settings selects. Cache errors are forwarded through
' this object's ErrorMessage event, which is also what RaiseError fires for derived classes.
Imports System.ComponentModel
Imports beldaVan.Interfaces
Imports beldaVan.Transport
Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports System.Xml.Serialization


Namespace Transport
    <Serializable()> Partial Public MustInherit Class Base
        Implements Baseface

#Region " Event Handlers "

        Public Event PropertyChanged(ByVal sender As Object, ByVal e As TransportPropertyEventArgs) Implements Baseface.PropertyChanged
        Public Event ErrorMessage(ByVal sender As Object, ByVal Ex As Exception) Implements Baseface.ErrorMessage

        ''' <summary>
        ''' Wraps the values in TransportPropertyEventArgs, raises PropertyChanged, and copies
        ''' e.Cancel back into the ByRef Cancel so any handler can veto the change. With no handlers
        ''' attached, Cancel keeps its incoming value.
        ''' </summary>
        Protected Sub PropertyChange(ByRef sender As Baseface, ByVal propertyName As String, ByVal newValue As Object, ByVal oldValue As Object, ByRef Cancel As Boolean)
            Dim e As New TransportPropertyEventArgs(propertyName, newValue, oldValue, Cancel)
            RaiseEvent PropertyChanged(sender, e)
            Cancel = e.Cancel
        End Sub

        Protected Sub RaiseError(ByVal sender As Object, ByVal ex As Exception)
            RaiseEvent ErrorMessage(sender, ex)
        End Sub

#End Region

#Region " Properties "

#Region " Settings "
        <NonSerialized()> Dim _Settings As ISettable
        <XmlIgnore(), Browsable(False)> Public Property Settings() As ISettable
            Get
                ' Fills the field only when it is empty and a cache holding "settings" exists;
                ' otherwise it returns the stored value, which may be Nothing.
                If _Settings Is Nothing AndAlso Not baseCache Is Nothing AndAlso baseCache.Contains("settings") Then
                    _Settings = CType(baseCache("settings"), ISettable)
                End If
                Return _Settings
            End Get
            Set(ByVal Value As ISettable)
                _Settings = Value
            End Set
        End Property

        Public Function WriteProperties(Optional ByVal fileName As String = "", Optional ByVal Overwrite As Boolean = True) As Boolean
            ' Nothing or an empty name means writing to the system config file that Settings
            ' selects, so Settings must be available in that case.
            If fileName Is Nothing OrElse fileName.Length = 0 Then

                Settings.setConfigFile(ConfigFileTypes.SystemFile, True)
                fileName = Settings.Filename
            End If

            Return Properties.WriteXML(fileName, Overwrite)
        End Function

        ''' <summary>
        ''' Empty hook for derived classes. Properties calls it after creating a new Properties
        ''' object and before loading definitions.
        ''' </summary>
        Protected Overridable Sub LoadProperties()
        End Sub

        <NonSerialized()> Dim _Properties As beldaVan.Core.Support.Properties
        <XmlIgnore(), Browsable(False)> Public Property Properties() As Core.Support.Properties
            Get
                If _Properties Is Nothing Then
                    ' Cache must be assigned before the first read. With _Table left at "", the
                    ' key is just ":properties".
                    If Cache.Contains(_Table + ":properties") Then
                        _Properties = CType(Cache(_Table + ":properties"), beldaVan.Core.Support.Properties)
                    End If
                    If _Properties Is Nothing Then
                        ' The object built here is kept only in the field; this getter does not
                        ' add it to the cache.
                        _Properties = New beldaVan.Core.Support.Properties(_Table)

                        LoadProperties()

                        Settings.setConfigFile(ConfigFileTypes.SystemFile, True)

                        _Properties.LoadDefinitions(Settings.Filename, Settings.IDLanguage)


                    End If
                End If
                Return _Properties
            End Get
            Set(ByVal Value As Core.Support.Properties)
                _Properties = Value
            End Set
        End Property

#End Region

#Region " Cache "
        ''' <summary>
        ''' Re-raises cache errors as this object's ErrorMessage, keeping the cache as sender.
        ''' </summary>
        Private Sub baseCache_ErrorMessage(ByVal sender As Object, ByVal ex As System.Exception) Handles baseCache.ErrorMessage
            RaiseEvent ErrorMessage(sender, ex)
        End Sub

        <NonSerialized()> Private WithEvents baseCache As beldaVan.Cache.CacheManager
        <XmlIgnore(), Browsable(False)> Public Property Cache() As CacheManager
            Get
                Return baseCache
            End Get
            Set(ByVal Value As CacheManager)
                baseCache = Value
            End Set
        End Property

#End Region

#Region " States "

        Protected _Valid As Boolean
        ReadOnly Property Valid() As Boolean Implements Baseface.Valid
            Get
                Return _Valid
            End Get
        End Property

        ''' <summary>
        ''' Defaults to True. Data methods read it to choose between firing ErrorMessage and
        ''' publishing the exception.
        ''' </summary>
        Protected _ThrowErrors As Boolean = True
        Public Property ThrowErrors() As Boolean Implements Baseface.ThrowErrors
            Get
                Return _ThrowErrors
            End Get
            Set(ByVal Value As Boolean)
                _ThrowErrors = Value
            End Set
        End Property

        Protected _IsNew As Boolean
        Public Property IsNew() As Boolean Implements Baseface.IsNew
            Get
                Return _IsNew
            End Get
            Set(ByVal Value As Boolean)
                _IsNew = Value
            End Set
        End Property

        Protected _IsDirty As Boolean
        Public Property IsDirty() As Boolean Implements Baseface.IsDirty
            Get
                Return _IsDirty
            End Get
            Set(ByVal Value As Boolean)
                _IsDirty = Value
            End Set
        End Property

#End Region

#End Region

#Region " Public Methods "
        Public MustOverride Sub Validate() Implements Baseface.Validate
#End Region

#Region " Protected Methods "
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal table As String)
            _Table = table
        End Sub

#End Region

#Region " Private Methods "

#End Region

#Region " Public Fields "
        ''' <summary>
        ''' Sets ID and marks the object new, leaving _Table at "".
        ''' </summary>
        Public Sub New(ByVal newID As Integer)
            ID = newID
            _IsNew = True
        End Sub

#End Region

#Region " Protected Fields "
        Protected _Table As String = ""
#End Region

#Region " Private Fields "

#End Region

#Region " Shared Fields "

#End Region

    End Class
End Namespace
