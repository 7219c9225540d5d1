' Routes each statistics operation (page history, page counts, section counts, and a few aggregate
' queries) to one of two backends, chosen per call by Settings.TypeOfConnection. The "WS" branch
' builds a fresh StatsWS.StatsWse proxy through GetProxy, and the "LAN" branch opens a
' Data.StatsDB on Settings.LANLocation. Both branches get the caller's arguments in the same
' order, and their result is returned untouched, so the two backends must keep matching
' signatures. Any exception from either branch goes through Exceptions.HandleError and is rethrown
' as an ApplicationException carrying only the returned text. The Friend methods ReadDataSet and
' ReadRecord fill the inherited Cache by calling the DataSet getters, so cached data follows the
' same connection choice.
Imports beldaVan.Transport

Namespace beldaVan.Connector
	''' <summary>
	''' Settings and Cache are not declared in this class and come through BaseClass; every data
	''' method reads Settings, so it must be assigned before any of them runs, which the constructor
	''' does.
	''' </summary>
	Public Class Stats
		Inherits BaseClass

#Region " Constructors "

		''' <summary>
		''' Stores the settings whose TypeOfConnection and LANLocation are read afresh on each call;
		''' this class keeps no copy of either value.
		''' </summary>
		Sub New(ByRef Settings As AppSettings)
			Me.Settings = Settings
		End Sub

#End Region

		''' <summary>
		''' Builds a new proxy on every call and hands it to the inherited SetProxy along with the
		''' relative path "services/stats.asmx"; no proxy instance is reused between calls.
		''' </summary>
		Public Function GetProxy() As StatsWS.StatsWse
			Dim Proxy As New StatsWS.StatsWse
			SetProxy(Proxy, "services/stats.asmx")
			Return Proxy
		End Function

#Region " Page History Methods "

		''' <summary>
		''' If TypeOfConnection is neither "WS" nor "LAN", no Case matches and the function reaches
		''' End Function without a Return, so VB yields False here; Integer methods yield 0 and
		''' DataSet or object methods yield Nothing in the same situation.
		''' </summary>
		Public Function DeletePageHistory( _
				ByVal IDPageHistory As Integer) As Boolean
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.DeletePageHistory(IDPageHistory)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						' ThrowErrors is set to True before every LAN call in the page history,
						' page counts and section counts regions; the methods under Other Methods
						' leave it at the StatsDB default.
						DB.ThrowErrors = True
						Return DB.DeletePageHistory(IDPageHistory)
				End Select
			Catch ex As Exception
				' HandleError turns the exception into a message string; the new
				' ApplicationException is built from that string alone, with no inner exception,
				' so callers see only the text and not the original exception type.
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' IncludeCount defaults to True when omitted and is forwarded as is; the Integer result is
		''' whatever the chosen backend returns.
		''' </summary>
		Public Function AddPageHistory( _
				ByVal CustomersID As Integer, _
				ByVal UsersID As Integer, _
				ByVal PortalID As Integer, _
				ByVal ElementsID As Integer, _
				ByVal PreLocation As String, _
				ByVal Location As String, _
				ByVal IPAddress As String, _
				ByVal DateStamp As Date, _
				ByVal ReturnTo As Integer, _
				Optional ByVal IncludeCount As Boolean = True) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.AddPageHistory( _
								CustomersID, _
								UsersID, _
								PortalID, _
								ElementsID, _
								PreLocation, _
								Location, _
								IPAddress, _
								DateStamp, _
								ReturnTo, _
								IncludeCount)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.AddPageHistory( _
								CustomersID, _
								UsersID, _
								PortalID, _
								ElementsID, _
								PreLocation, _
								Location, _
								IPAddress, _
								DateStamp, _
								ReturnTo, _
								IncludeCount)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' objPageHistory is passed ByRef and handed straight on; the caller's array variable is
		''' replaced only if the backend method's own parameter is also ByRef.
		''' </summary>
		Public Function SaveAllPageHistory( _
				ByRef objPageHistory As beldaVan.Transport.PageHistory()) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.SaveAllPageHistory(objPageHistory)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.SaveAllPageHistory(objPageHistory)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' This is the single-record form of SaveAllPageHistory, and the same ByRef pass-through
		''' applies to the PageHistory reference.
		''' </summary>
		Public Function SavePageHistory( _
				ByRef objPageHistory As beldaVan.Transport.PageHistory) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.SavePageHistory(objPageHistory)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.SavePageHistory(objPageHistory)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Takes the record ID plus ten values, including Release, which AddPageHistory does not
		''' take; IncludeCount is absent here. Both backends receive the eleven values in the same
		''' order.
		''' </summary>
		Public Function UpdatePageHistory( _
				ByVal IDPageHistory As Integer, _
				ByVal CustomersID As Integer, _
				ByVal UsersID As Integer, _
				ByVal PortalID As Integer, _
				ByVal ElementsID As Integer, _
				ByVal PreLocation As String, _
				ByVal Location As String, _
				ByVal IPAddress As String, _
				ByVal DateStamp As Date, _
				ByVal ReturnTo As Integer, _
				ByVal Release As Integer) As Boolean
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.UpdatePageHistory( _
								IDPageHistory, _
								CustomersID, _
								UsersID, _
								PortalID, _
								ElementsID, _
								PreLocation, _
								Location, _
								IPAddress, _
								DateStamp, _
								ReturnTo, _
								Release)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.UpdatePageHistory( _
								IDPageHistory, _
								CustomersID, _
								UsersID, _
								PortalID, _
								ElementsID, _
								PreLocation, _
								Location, _
								IPAddress, _
								DateStamp, _
								ReturnTo, _
								Release)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Only the source ID is sent to the backend; its Integer result is returned unchanged.
		''' </summary>
		Public Function CopyPageHistory( _
				ByVal IDPageHistory As Integer) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.CopyPageHistory(IDPageHistory)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.CopyPageHistory(IDPageHistory)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Both filters default to -1 when omitted and are forwarded unchanged; how -1 is
		''' interpreted is decided by the backend.
		''' </summary>
		Public Function GetPageHistoryDS( _
				Optional ByVal UsersID As Integer = -1, _
				Optional ByVal PortalID As Integer = -1) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetPageHistoryDS(UsersID, PortalID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						' The LAN call passes a third argument, False, that the web service call
						' does not take, so this is one place where the two paths are not called
						' identically.
						Return DB.GetPageHistoryDS(UsersID, PortalID, False)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Uses the same filters and the same extra False on the LAN path as GetPageHistoryDS, but
		''' returns a PageHistory array instead of a DataSet.
		''' </summary>
		Public Function GetPageHistoryOBJ( _
				Optional ByVal UsersID As Integer = -1, _
				Optional ByVal PortalID As Integer = -1) As PageHistory()
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetPageHistoryOBJ(UsersID, PortalID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetPageHistoryOBJ(UsersID, PortalID, False)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' ReadRecord calls this to fill the cache for the "pagehistory" table, so any change to
		''' the shape of its result also changes what cached records hold.
		''' </summary>
		Public Function GetSinglePageHistoryDS( _
				ByVal IDPageHistory As Integer) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSinglePageHistoryDS(IDPageHistory)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSinglePageHistoryDS(IDPageHistory)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Object form of the single-record lookup; the cache methods do not use it, because they
		''' store only DataSets.
		''' </summary>
		Public Function GetSinglePageHistoryOBJ( _
				ByVal IDPageHistory As Integer) As PageHistory
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSinglePageHistoryOBJ(IDPageHistory)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSinglePageHistoryOBJ(IDPageHistory)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

#End Region

#Region " Page Counts Methods "

		''' <summary>
		''' Uses the same dispatch and error wrapping as DeletePageHistory, with the Boolean taken
		''' from whichever backend ran.
		''' </summary>
		Public Function DeletePageCounts( _
				ByVal IDPageCounts As Integer) As Boolean
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.DeletePageCounts(IDPageCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.DeletePageCounts(IDPageCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' The time of the count arrives as five separate integers (day, month, year, week, hour)
		''' rather than one Date, so the caller must fill each one; nothing here checks them against
		''' each other.
		''' </summary>
		Public Function AddPageCounts( _
				ByVal ElementsID As Integer, _
				ByVal theCount As Integer, _
				ByVal aDay As Integer, _
				ByVal aMonth As Integer, _
				ByVal aYear As Integer, _
				ByVal aWeek As Integer, _
				ByVal aHour As Integer) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.AddPageCounts( _
								ElementsID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.AddPageCounts( _
								ElementsID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Batch save with the same ByRef pass-through as SaveAllPageHistory; the Integer result
		''' comes from the backend.
		''' </summary>
		Public Function SaveAllPageCounts( _
				ByRef objPageCounts As beldaVan.Transport.PageCounts()) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.SaveAllPageCounts(objPageCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.SaveAllPageCounts(objPageCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Single-record save; objPageCounts is forwarded ByRef to whichever backend is selected.
		''' </summary>
		Public Function SavePageCounts( _
				ByRef objPageCounts As beldaVan.Transport.PageCounts) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.SavePageCounts(objPageCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.SavePageCounts(objPageCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Needs IDPageCounts plus all seven values that AddPageCounts takes, sent in the same
		''' order to both backends.
		''' </summary>
		Public Function UpdatePageCounts( _
				ByVal IDPageCounts As Integer, _
				ByVal ElementsID As Integer, _
				ByVal theCount As Integer, _
				ByVal aDay As Integer, _
				ByVal aMonth As Integer, _
				ByVal aYear As Integer, _
				ByVal aWeek As Integer, _
				ByVal aHour As Integer) As Boolean
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.UpdatePageCounts( _
								IDPageCounts, _
								ElementsID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.UpdatePageCounts( _
								IDPageCounts, _
								ElementsID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Only the ID crosses to the backend; the returned Integer is passed back unchanged.
		''' </summary>
		Public Function CopyPageCounts( _
				ByVal IDPageCounts As Integer) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.CopyPageCounts(IDPageCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.CopyPageCounts(IDPageCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' ElementsID is required here, unlike the page history filters; ReadDataSet calls this
		''' with its first cache parameter converted to Integer.
		''' </summary>
		Public Function GetPageCountsDS( _
				ByVal ElementsID As Integer) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetPageCountsDS(ElementsID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetPageCountsDS(ElementsID)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Array form of GetPageCountsDS, filtered by the same required ElementsID.
		''' </summary>
		Public Function GetPageCountsOBJ( _
				ByVal ElementsID As Integer) As beldaVan.Transport.PageCounts()
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetPageCountsOBJ(ElementsID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetPageCountsOBJ(ElementsID)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' ReadRecord calls this for the "pagecounts" table and stores the DataSet it returns.
		''' </summary>
		Public Function GetSinglePageCountsDS( _
				ByVal IDPageCounts As Integer) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSinglePageCountsDS(IDPageCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSinglePageCountsDS(IDPageCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		Public Function GetSinglePageCountsOBJ( _
				ByVal IDPageCounts As Integer) As beldaVan.Transport.PageCounts
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSinglePageCountsOBJ(IDPageCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSinglePageCountsOBJ(IDPageCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

#End Region

#Region " Section Counts Methods "

		''' <summary>
		''' Same delete pattern as the other regions; an unmatched connection type yields False.
		''' </summary>
		Public Function DeleteSectionCounts( _
				ByVal IDSectionCounts As Integer) As Boolean
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.DeleteSectionCounts(IDSectionCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.DeleteSectionCounts(IDSectionCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Like AddPageCounts, but keyed by SectionID and itemID instead of ElementsID; the same
		''' five time fields follow theCount.
		''' </summary>
		Public Function AddSectionCounts( _
				ByVal SectionID As Integer, _
				ByVal itemID As Integer, _
				ByVal theCount As Integer, _
				ByVal aDay As Integer, _
				ByVal aMonth As Integer, _
				ByVal aYear As Integer, _
				ByVal aWeek As Integer, _
				ByVal aHour As Integer) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.AddSectionCounts( _
								SectionID, _
								itemID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.AddSectionCounts( _
								SectionID, _
								itemID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Batch save of section counts, using the same ByRef pass-through as the other SaveAll
		''' methods.
		''' </summary>
		Public Function SaveAllSectionCounts( _
				ByRef objSectionCounts As beldaVan.Transport.SectionCounts()) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.SaveAllSectionCounts(objSectionCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.SaveAllSectionCounts(objSectionCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Single-record save of section counts, forwarded ByRef to the selected backend.
		''' </summary>
		Public Function SaveSectionCounts( _
				ByRef objSectionCounts As beldaVan.Transport.SectionCounts) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.SaveSectionCounts(objSectionCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.SaveSectionCounts(objSectionCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Nine values in all: the record ID, then the eight AddSectionCounts arguments in the same
		''' order.
		''' </summary>
		Public Function UpdateSectionCounts( _
				ByVal IDSectionCounts As Integer, _
				ByVal SectionID As Integer, _
				ByVal itemID As Integer, _
				ByVal theCount As Integer, _
				ByVal aDay As Integer, _
				ByVal aMonth As Integer, _
				ByVal aYear As Integer, _
				ByVal aWeek As Integer, _
				ByVal aHour As Integer) As Boolean
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.UpdateSectionCounts( _
								IDSectionCounts, _
								SectionID, _
								itemID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.UpdateSectionCounts( _
								IDSectionCounts, _
								SectionID, _
								itemID, _
								theCount, _
								aDay, _
								aMonth, _
								aYear, _
								aWeek, _
								aHour)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Copies by ID and returns the backend's Integer unchanged, or 0 if no Case matches.
		''' </summary>
		Public Function CopySectionCounts( _
				ByVal IDSectionCounts As Integer) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.CopySectionCounts(IDSectionCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.CopySectionCounts(IDSectionCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' SectionID is required and ItemID defaults to -1; both are forwarded unchanged to either
		''' backend.
		''' </summary>
		Public Function GetSectionCountsDS( _
				ByVal SectionID As Integer, _
				Optional ByVal ItemID As Integer = -1) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSectionCountsDS(SectionID, ItemID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSectionCountsDS(SectionID, ItemID)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Array form of GetSectionCountsDS with the same required SectionID and optional ItemID.
		''' </summary>
		Public Function GetSectionCountsOBJ( _
				ByVal SectionID As Integer, _
				Optional ByVal ItemID As Integer = -1) As beldaVan.Transport.SectionCounts()
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSectionCountsOBJ(SectionID, ItemID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSectionCountsOBJ(SectionID, ItemID)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' ReadRecord calls this for the "sectioncounts" table.
		''' </summary>
		Public Function GetSingleSectionCountsDS( _
				ByVal IDSectionCounts As Integer) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSingleSectionCountsDS(IDSectionCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSingleSectionCountsDS(IDSectionCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Object form of the single section-count lookup; only the DataSet form feeds the cache.
		''' </summary>
		Public Function GetSingleSectionCountsOBJ( _
				ByVal IDSectionCounts As Integer) As beldaVan.Transport.SectionCounts
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSingleSectionCountsOBJ(IDSectionCounts)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						DB.ThrowErrors = True
						Return DB.GetSingleSectionCountsOBJ(IDSectionCounts)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

#End Region

#Region " Other Methods "

		''' <summary>
		''' UsersCount is ByRef so the backend can hand back a count alongside the DataSet; the
		''' value reaches the caller only if the called method's parameter is ByRef too. PortalID
		''' defaults to -1.
		''' </summary>
		Public Function GetUserHistoryBySectionDS( _
				ByVal Section As String, _
				ByVal Hours As Integer, _
				ByRef UsersCount As Integer, _
				Optional ByVal PortalID As Integer = -1) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetUserHistoryBySectionDS( _
								Section, _
								Hours, _
								UsersCount, _
								PortalID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						' ThrowErrors is not set on this path, unlike the record methods above, so
						' StatsDB runs with its default setting for this call.
						Return DB.GetUserHistoryBySectionDS( _
								Section, _
								Hours, _
								UsersCount, _
								PortalID)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' SectionID is the only input, and the DataSet comes back as the backend builds it; the
		''' LAN path again leaves ThrowErrors unset.
		''' </summary>
		Public Function GetCountsTotal( _
				ByVal SectionID As Integer) As DataSet
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetCountsTotal(SectionID)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						Return DB.GetCountsTotal(SectionID)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

		''' <summary>
		''' Returns one Integer for a SectionID and itemId pair; when no Case matches, the result is
		''' 0, which looks the same as a real total of 0.
		''' </summary>
		Public Function GetSingleCountTotal( _
				ByVal SectionID As Integer, _
				ByVal itemId As Integer) As Integer
			Try
				Select Case Settings.TypeOfConnection
					Case "WS"
						Dim Proxy As StatsWS.StatsWse = GetProxy()
						Return Proxy.GetSingleCountTotal(SectionID, itemId)
					Case "LAN"
						Dim DB As New Data.StatsDB(Settings.LANLocation)
						Return DB.GetSingleCountTotal(SectionID, itemId)
				End Select
			Catch ex As Exception
				Throw New ApplicationException(Exceptions.HandleError(ex))
			End Try
		End Function

#End Region

#Region " Cache Methods "

		''' <summary>
		''' Fills the cache for one query named by FunctionName within Table. Both names are
		''' lower-cased only for matching, so "GetPageHistoryDS" and "getpagehistoryds" pick the
		''' same branch, while CacheManager.ReturnKey builds the key from the names as passed plus
		''' Parameters. An unknown table or function adds nothing, and with no Try here, errors from
		''' the getters propagate to the caller.
		''' </summary>
		Friend Sub ReadDataSet(ByVal FunctionName As String, _
				ByVal Table As String, _
				ByVal expInfo As beldaVan.Cache.expParamters, _
				ByRef exError As Exception, _
				ByVal Parameters As beldaVan.Cache.funcParameters)

			Select Case Table.ToLower
				Case "pagehistory"
					Select Case FunctionName.ToLower
						Case "getpagehistoryds"
							' Parameters(0, -1) and Parameters(1, -1) supply UsersID and PortalID
							' in that order; CInt converts each Value, and a value that cannot be
							' converted throws out of this Sub.
							Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetPageHistoryDS(CInt(Parameters(0, -1).Value), CInt(Parameters(1, -1).Value)), expInfo)
					End Select
				Case "pagecounts"
					Select Case FunctionName.ToLower
						Case "getpagecountsds"
							' Only the first parameter is read, as the ElementsID that
							' GetPageCountsDS requires.
							Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetPageCountsDS(CInt(Parameters(0, -1).Value)), expInfo)
					End Select
				Case "sectioncounts"
					Select Case FunctionName.ToLower
						Case "getsectioncountsds"
							' SectionID is read as Parameters(0, 0) and ItemID as Parameters(1,
							' -1); their positions must stay in step with GetSectionCountsDS's
							' argument order.
							Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetSectionCountsDS(CInt(Parameters(0, 0).Value), CInt(Parameters(1, -1).Value)), expInfo)
					End Select
			End Select
		End Sub

		''' <summary>
		''' Caches one record's DataSet under Table &amp; ":" &amp; ID. For example, Table
		''' "PageHistory" with ID 42 matches the "pagehistory" case and is stored under
		''' "PageHistory:42", so the key keeps the caller's casing even though the matching ignores
		''' it.
		''' </summary>
		Friend Sub ReadRecord(ByVal ID As Integer, _
				ByVal Table As String, _
				ByVal expInfo As beldaVan.Cache.expParamters, _
				ByRef exError As Exception)

			Select Case Table.ToLower
				Case "pagehistory"
					Me.Cache.Add(Table & ":" & ID, Me.GetSinglePageHistoryDS(ID), expInfo)
				Case "pagecounts"
					Me.Cache.Add(Table & ":" & ID, Me.GetSinglePageCountsDS(ID), expInfo)
				Case "sectioncounts"
					' Any other table name falls through the Select and caches nothing.
					Me.Cache.Add(Table & ":" & ID, Me.GetSingleSectionCountsDS(ID), expInfo)
			End Select
		End Sub

#End Region

	End Class
End Namespace
