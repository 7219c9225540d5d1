Imports System.Windows.Forms
Imports System.Runtime.Serialization
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors
Imports PriteLix.Windows.Controls
Imports PriteLix.Windows.Controls.StatesMachines
Imports Ralnorix.StateCoder
Imports Xunit

' The controls of these tests are made one at a time: WinForms under Mono is not safe across threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Constructing LoadHelpStateMachine throws the licence StateException, so these tests begin behind the check:
''' they hand a machine object the control's tables and trees as LoadHelp does, and deliver the alarm message
''' to the machine's initial state, as a worker thread does.
''' </summary>
Public Class DynaHelpTests

    Private Shared Function Find(Of T As Control)(ByVal owner As Control, ByVal name As String) As T
        Return DirectCast(owner.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Table(ByVal help As DynaHelp, ByVal name As String) As Hashtable
        Return DirectCast(GetType(DynaHelp).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(help), Hashtable)
    End Function

    ''' <summary>Loads the WebHelp folder beside the tests into the control, as 001's Help window asks it to.</summary>
    Private Shared Function LoadWebHelp(ByVal help As DynaHelp) As LoadHelpStateMachine
        help.ContentRoot = "beldaVan Online Help"
        help.LoadHelp(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WebHelp"))

        Dim m As LoadHelpStateMachine = DirectCast(FormatterServices.GetUninitializedObject(GetType(LoadHelpStateMachine)), LoadHelpStateMachine)
        GetType(DynaHelp).GetProperty("_LoadHelpSM", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(help, m)
        m.cboIndex = Find(Of UltraComboEditor)(help, "cboIndex")
        m.cboSearch = Find(Of UltraComboEditor)(help, "cboSearch")
        m.ContentRoot = help.ContentRoot
        m.HelpDirectory = help.HelpDirectory
        m.theFiles = Table(help, "theFiles")
        m.theList = Table(help, "theList")
        m.theResults = Table(help, "theResults")
        m.trvContent = Find(Of UltraTree)(help, "trvContent")
        m.trvIndex = Find(Of UltraTree)(help, "trvIndex")

        ' The alarm's message runs the initial state, which moves the machine to its final state.
        Dim states(2) As State
        For Each a As ContainsStateAttribute In GetType(LoadHelpStateMachine).GetCustomAttributes(GetType(ContainsStateAttribute), False)
            Dim kind As Integer = 0
            Dim s As State = a.LoadStateObject(kind, m)
            states(kind) = s
        Next
        states(1).MessageReceived(True, Nothing)
        states(2).EnterState()
        Return m
    End Function

    <Fact>
    Public Sub ContentsTreeHoldsBooksAndTopicsUnderTheRoot()
        Using help As New DynaHelp
            Dim m As LoadHelpStateMachine = LoadWebHelp(help)

            Assert.False(m.HasFailed)
            Dim root As UltraTreeNode = Find(Of UltraTree)(help, "trvContent").Nodes(0)
            Assert.Equal("beldaVan Online Help", root.Text)
            Assert.Equal("Welcome", root.Nodes(0).Text)
            Assert.Equal("index.htm", root.Nodes(0).Tag)
            Dim book As UltraTreeNode = root.Nodes(1)
            Assert.Equal("Windows", book.Text)
            Assert.Equal("hub_explorer.htm", book.Nodes(0).Tag)
        End Using
    End Sub

    <Fact>
    Public Sub IndexKeysCarryTheirTopicsAndFillTheKeywordList()
        Using help As New DynaHelp
            LoadWebHelp(help)

            Dim trv As UltraTree = Find(Of UltraTree)(help, "trvIndex")
            Dim key As UltraTreeNode = trv.Nodes(1)
            Assert.Equal("Help", key.Text)
            Assert.Equal("Welcome|index.htm{}Dynamic Help|dynamic_help.htm", key.Tag)
            Assert.Equal("Search", key.Nodes(0).Text)
            Dim cbo As UltraComboEditor = Find(Of UltraComboEditor)(help, "cboIndex")
            Assert.Equal(5, cbo.Items.Count)
            Assert.True(cbo.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SearchListsEachTopicHoldingAWordOnce()
        Using help As New DynaHelp
            LoadWebHelp(help)

            Find(Of UltraComboEditor)(help, "cboSearch").Text = "Hub"
            help.ExecuteSearch()

            Dim found As UltraTree = Find(Of UltraTree)(help, "lsvSearch")
            Assert.Equal(2, found.Nodes.Count)
            Assert.Equal("Welcome", found.Nodes(0).Text)
            Assert.Equal("hub_explorer.htm", found.Nodes(1).Tag)
            Assert.Equal("Found: 2", Find(Of Label)(help, "lblFound").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAContentsTopicRaisesItsAddressInTheHelpFolder()
        Using host As New Form, help As New DynaHelp
            host.Controls.Add(help)
            host.Show()
            LoadWebHelp(help)
            Dim title As String = Nothing, url As String = Nothing
            AddHandler help.URLSelected, Sub(t, u)
                                             title = t
                                             url = u
                                         End Sub

            Dim trv As UltraTree = Find(Of UltraTree)(help, "trvContent")
            trv.SelectedNode = trv.Nodes(0).Nodes(1).Nodes(0)

            Assert.Equal("Hub Explorer", title)
            Assert.Equal(help.HelpDirectory & "hub_explorer.htm", url)
        End Using
    End Sub

End Class
