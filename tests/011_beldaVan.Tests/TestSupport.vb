Imports System.IO
Imports Ralnorix.StateCoder
Imports beldaVan.Connector

''' <summary>What the test classes of this project share.</summary>
Friend Module TestSupport

    ''' <summary>A new, empty folder of its own under the temp folder.</summary>
    Friend Function Temp() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "t011-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A hub whose settings read and write the given user preferences file.</summary>
    Friend Function NewHub(ByVal configFile As String) As Hub
        Dim settings As New AppSettings()
        settings.setConfigFile(Core.Support.ConfigFileTypes.UserPreferences, False, configFile)
        Dim hub As New Hub()
        hub.Settings = settings
        Return hub
    End Function

    ''' <summary>A hub whose settings file is a new one in the temp folder.</summary>
    Friend Function NewHub() As Hub
        Return NewHub(Path.Combine(Path.GetTempPath(), "t011-" & Guid.NewGuid().ToString("N") & ".config"))
    End Function

    ''' <summary>The machine's states by kind: 1 the initial state, 2 the final one.</summary>
    Friend Function States(ByVal machine As StateMachine) As State()
        Dim found(2) As State
        For Each a As ContainsStateAttribute In machine.GetType().GetCustomAttributes(GetType(ContainsStateAttribute), False)
            Dim kind As Integer = 0
            Dim s As State = a.LoadStateObject(kind, machine)
            found(kind) = s
        Next
        Return found
    End Function

End Module
