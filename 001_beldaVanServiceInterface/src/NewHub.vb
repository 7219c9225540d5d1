' Collects SQL Server connection settings, a hub title and a hub directory, and writes them into
' the public HubDetails field, setting its Valid flag to True on OK and False on Cancel. The user
' picks a server and either a SQL login or Windows authentication, then tests an existing database
' or creates a new one through TestConnection, which sets DBaseValid on success. GetDatabases
' fills the existing-database list from sp_databases and sets DbaseScan so the dropdown fetches it
' only once per server and login. Changes to the server, login fields or authentication mode clear
' both flags and the list. TestValidate then recomputes whether OK is enabled from the field
' contents, whether the directory exists, and DBaseValid.
#Region " Imports "

Imports Microsoft.VisualBasic
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient


#End Region

Public Class NewHub

#Region " Vars "

    ''' <summary>
    ''' Output of the dialog. Several handlers overwrite its ConnectionString while the user works,
    ''' so the value that counts is the one cmdOK_Click builds last.
    ''' </summary>
    Public HubDetails As Collection.HubConnectInfo
    ''' <summary>
    ''' True once GetDatabases has run for the current server and login, even if that run failed.
    ''' cboExisting_DropDown reads it to avoid rescanning, and server or credential changes reset
    ''' it.
    ''' </summary>
    Private DbaseScan As Boolean = False
    ''' <summary>
    ''' GetDatabases sets this when the server lists any database. TestConnection sets it after a
    ''' successful create or open. TestValidate never enables OK while it is False.
    ''' </summary>
    Private DBaseValid As Boolean = False

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Support Routines "

    ''' <summary>
    ''' Every check runs even after an earlier one fails, so all bad fields are coloured at once.
    ''' Empty fields turn pink, and a missing directory turns its text red. The username is only
    ''' required when SQL login is chosen, and the password is never checked.
    ''' </summary>
    Private Sub TestValidate()
        Dim valid As Boolean = True
        Try


            ' Server
            If cboServer.Text.Length = 0 Then
                cboServer.BackColor = Color.Pink
                valid = False
            Else
                cboServer.BackColor = SystemColors.Window
            End If

            If Me.rdoSpecific.Checked Then
                If Me.txtUsername.Text.Length = 0 Then
                    txtUsername.BackColor = Color.Pink
                    valid = False
                Else
                    txtUsername.BackColor = SystemColors.Window
                End If
            Else
                txtUsername.BackColor = SystemColors.Window
            End If

            ' Directory
            If Me.txtHubDirectory.Text.Length = 0 Then
                txtHubDirectory.BackColor = Color.Pink
                valid = False
            Else
                txtHubDirectory.BackColor = SystemColors.Window
            End If

            ' Directory Existance
            If System.IO.Directory.Exists(Me.txtHubDirectory.Text) Then
                txtHubDirectory.ForeColor = SystemColors.WindowText
            Else
                valid = False
                txtHubDirectory.ForeColor = Color.Red
            End If

            ' portal name
            If Me.txtHubTitle.Text.Length = 0 Then
                txtHubTitle.BackColor = Color.Pink
                valid = False
            Else
                txtHubTitle.BackColor = SystemColors.Window
            End If

            ' database
            If Not DBaseValid Then valid = False

        Catch ex As Exception
            ' Any unexpected error is published and leaves OK disabled.
            ExceptionManager.Publish(ex)
            valid = False
        End Try

        cmdOK.Enabled = valid
    End Sub

#End Region

#Region " Form Load "

    ''' <summary>
    ''' Fills the server list from SQLModule.StServerList. OK starts disabled because no database
    ''' has been confirmed yet.
    ''' </summary>
    Private Sub NewHub_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Load Servers details
            cboServer.Items.Clear()
            Dim ServerName As String
            For Each ServerName In SQLModule.StServerList()
                cboServer.Items.Add(ServerName)
            Next

            cmdOK.Enabled = False
            Exit Sub


        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

#End Region

#Region " OK "

    ''' <summary>
    ''' Rebuilds the connection string from the current controls instead of reusing the one left by
    ''' TestConnection, always naming cboExisting as the database. This still works after a create,
    ''' because TestConnection selects the new name into cboExisting. Example: server S, login u/p
    ''' and database Hub1 give "Server=S;UID=u;PWD=p;database=Hub1;".
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Check type of connection
        If rdoSpecific.Checked = True Then
            HubDetails.ConnectionString = "Server=" & cboServer.Text & ";UID=" & txtUsername.Text & ";PWD=" & txtPassword.Text & ";database=" & cboExisting.Text & ";"
        Else
            HubDetails.ConnectionString = "Server=" & cboServer.Text & ";Trusted_Connection=yes;database=" & cboExisting.Text & ";"
        End If

        HubDetails.ServerName = cboServer.Text
        HubDetails.HubTitle = txtHubTitle.Text
        HubDetails.HubDirectory = txtHubDirectory.Text
        HubDetails.Database = cboExisting.Text

        HubDetails.Valid = True
        Me.Close()
    End Sub

#End Region

#Region " Cancel "

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel closes with Valid False and leaves the other HubDetails fields as the handlers
        ' last set them.
        HubDetails.Valid = False
        Me.Close()
    End Sub

#End Region

#Region " Test Connection "

    ''' <summary>
    ''' Branches on rdoNbase: create a new database or open the chosen existing one. It returns True
    ''' only from the two success points; every failure path reaches End Function and returns the
    ''' default False.
    ''' </summary>
    Private Function TestConnection() As Boolean
        Try
            ' Double Check details
            HubDetails.ServerName = cboServer.Text

            If rdoNbase.Checked Then
                ' Check type of connection
                If rdoSpecific.Checked = True Then
                    ' No database is named here, so CREATE DATABASE runs in the login's default
                    ' database.
                    HubDetails.ConnectionString = "Server=" & cboServer.Text & ";UID=" & txtUsername.Text & ";PWD=" & txtPassword.Text & ";"
                Else
                    HubDetails.ConnectionString = "Server=" & cboServer.Text & ";Trusted_Connection=yes;"
                End If

                Try

                    Dim scon As SqlClient.SqlConnection
                    Dim scmText As String
                    Dim scmd As SqlClient.SqlCommand

                    scon = New SqlClient.SqlConnection(HubDetails.ConnectionString)
                    If scon.State <> ConnectionState.Open Then scon.Open()

                    ' Database name is quoted as an identifier
                    scmText = "CREATE DATABASE [" & txtNewDatabase.Text.Replace("]", "]]") & "]"
                    ' Inside the brackets a closing bracket is doubled, so a name typed as a]b
                    ' becomes [a]]b].
                    scmd = New SqlClient.SqlCommand(scmText, scon)

                    Try
                        scmd.ExecuteNonQuery()
                        HubDetails.Database = txtNewDatabase.Text
                        ' Reloads the list and selects the new name in cboExisting, which
                        ' cmdOK_Click later reads. GetDatabases returns True whenever the query
                        ' succeeds, even if the name is not found.
                        If GetDatabases(txtNewDatabase.Text) = True Then
                            rdoEBase.Checked = True
                            ' Clearing the box fires txtNewDatabase_TextChanged, which resets
                            ' DBaseValid and DbaseScan.
                            txtNewDatabase.Text = ""
                            ' This must come after the line above, or that handler would turn the
                            ' flag straight back off.
                            DBaseValid = True
                            Return True
                        End If


                    Catch sqlEx As SqlClient.SqlException
                        ' Server errors such as a name that already exists are shown to the user
                        ' and the function returns False.
                        MessageBox.Show(Me, sqlEx.Message, "Connection Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Err.Clear()
                    Finally
                        ' Runs whether the command succeeded or threw, so the admin connection is
                        ' always released.
                        scon.Close()
                    End Try

                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    MessageBox.Show(Me, ex.Message, "Connection Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            Else
                Try
                    ' This opens cboExisting.Text with the current server and login.
                    If rdoSpecific.Checked = True Then
                        ' Opening and immediately closing the connection proves that the server,
                        ' login and database name all work together.
                        HubDetails.ConnectionString = "Server=" & cboServer.Text & ";UID=" & txtUsername.Text & ";PWD=" & txtPassword.Text & ";database=" & cboExisting.Text & ";"
                    Else
                        HubDetails.ConnectionString = "Server=" & cboServer.Text & ";Trusted_Connection=yes;database=" & cboExisting.Text & ";"
                    End If
                    Dim myCon As New SqlClient.SqlConnection(HubDetails.ConnectionString)
                    myCon.Open()
                    myCon.Close()
                    HubDetails.Database = cboExisting.Text
                    MessageBox.Show(Me, "Connection Successful", "Connection Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    DBaseValid = True
                    Return True
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    MessageBox.Show(Me, ex.Message, "Connection Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' OK is disabled directly because DBaseValid may still be True from an earlier
                    ' GetDatabases scan.
                    cmdOK.Enabled = False
                End Try
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function

#End Region
    
#Region " Connnection "

    ''' <summary>
    ''' Only a confirmed database moves the user on to the directory tab.
    ''' </summary>
    Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        If TestConnection() Then
            tabMain.SelectedTab = pageDirectory
        End If
    End Sub

    Private Sub rdoEBase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEBase.CheckedChanged
        cmdConnect.Text = "Test Connection"
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck. The string built here names the new
    ''' database, and later handlers overwrite it.
    ''' </summary>
    Private Sub rdoNbase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNbase.CheckedChanged
        cmdConnect.Text = "Create Database"

        ' Check type of connection
        If rdoSpecific.Checked = True Then
            HubDetails.ConnectionString = "Server=" & cboServer.Text & ";UID=" & txtUsername.Text & ";PWD=" & txtPassword.Text & ";database=" & txtNewDatabase.Text & ";"
        Else
            HubDetails.ConnectionString = "Server=" & cboServer.Text & ";Trusted_Connection=yes;database=" & txtNewDatabase.Text & ";"
        End If
    End Sub

#End Region

#Region " Databases "

    ''' <summary>
    ''' Connects to Master, runs sp_databases and fills cboExisting, selecting selectDB if the
    ''' server lists it. DbaseScan is set first, so a failed scan is not retried by the dropdown
    ''' until a server or credential change clears it. Returns True when the query completes and the
    ''' default False after an exception.
    ''' </summary>
    Public Function GetDatabases(Optional ByVal selectDB As String = "") As Boolean
        ' Try and find out all databases that are present

        DBaseValid = False
        DbaseScan = True
        
        Dim con As SqlClient.SqlConnection = Nothing
        Try
            ' Add databases
            Dim cmd As SqlClient.SqlCommand
            Dim reader As SqlClient.SqlDataReader

            ' Check type of connection
            If rdoSpecific.Checked = True Then
                HubDetails.ConnectionString = "Server=" & cboServer.Text & ";UID=" & txtUsername.Text & ";PWD=" & txtPassword.Text & ";database=Master;"
            Else
                HubDetails.ConnectionString = "Server=" & cboServer.Text & ";Trusted_Connection=yes;database=Master;"

            End If


            con = New SqlClient.SqlConnection(HubDetails.ConnectionString)
            cmd = New SqlClient.SqlCommand("sp_databases", con)
            cmd.CommandType = CommandType.StoredProcedure
            con.Open()
            ' ExecuteReader returns an sql datareader guaranteed to be read only and forward only
            reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            cboExisting.Items.Clear()

            ' The reader was opened with CloseConnection, so closing it below also closes con.
            If reader.HasRows Then

                DBaseValid = True
                cboExisting.Enabled = True
                While reader.Read

                    ' Example: selectDB "Hub1" puts Hub1 into the box text while the loop still
                    ' adds every name. The default empty selectDB matches nothing, so no name is
                    ' selected.
                    If selectDB = reader("Database_Name") Then
                        cboExisting.Text = reader("Database_Name")
                    End If

                    cboExisting.Items.Add(CStr(reader("Database_Name")))

                End While
            Else
                ' An empty result leaves DBaseValid False, so OK stays disabled.
                cboExisting.Text = "No databases found"
                cboExisting.Enabled = False
            End If
            reader.Close()
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            cboExisting.Text = "Error - " & ex.Message
            MessageBox.Show(Me, ex.Message, "Connection Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboServer.Focus()
            cboExisting.Enabled = False
            ' con is still Nothing if the failure came before it was constructed.
            If Not con Is Nothing Then con.Close()
        End Try


    End Function

#End Region

#Region " Databases Existing "

    Private Sub cboExisting_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExisting.SelectedIndexChanged
        rdoEBase.Checked = True

        ' Check type of connection
        If rdoSpecific.Checked = True Then
            HubDetails.ConnectionString = "Server=" & cboServer.Text & ";UID=" & txtUsername.Text & ";PWD=" & txtPassword.Text & ";database=" & cboExisting.Text & ";"

        Else
            HubDetails.ConnectionString = "Server=" & cboServer.Text & ";Trusted_Connection=yes;database=" & cboExisting.Text & ";"
        End If
    End Sub

    Private Sub cboExisting_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExisting.DropDown
        ' Scans at most once per server and login, because the resetting handlers are what clear
        ' DbaseScan.
        If Not DbaseScan Then GetDatabases("")
    End Sub

#End Region

#Region " Server "

    Private Sub cboServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServer.SelectedIndexChanged
        ' A different server invalidates the database list and any earlier confirmation.
        DbaseScan = False
        DBaseValid = False
        cboExisting.Items.Clear()
        cboExisting.Text = ""
        cboExisting.Enabled = True
    End Sub


    ''' <summary>
    ''' Resets on every keystroke. cboServer_TextChanged then revalidates, because TextChanged
    ''' itself resets nothing.
    ''' </summary>
    Private Sub cboServer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboServer.KeyPress
        DbaseScan = False
        DBaseValid = False
        cboExisting.Items.Clear()
        cboExisting.Text = ""
        cboExisting.Enabled = True
    End Sub

#End Region

#Region " Username "

    Private Sub txtUsername_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.TextChanged
        DbaseScan = False
        ' Each username edit forces a rescan and a fresh test before OK can be enabled.
        DBaseValid = False
        cboExisting.Items.Clear()
        cboExisting.Text = ""
        cboExisting.Enabled = True

        TestValidate()
    End Sub

#End Region

#Region " Password "

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        DbaseScan = False
        ' Password edits reset in the same way, since the old confirmation was made with different
        ' credentials.
        DBaseValid = False
        cboExisting.Items.Clear()
        cboExisting.Text = ""
        cboExisting.Enabled = True

        TestValidate()
    End Sub

#End Region

#Region " Auth "

    Private Sub rdoWindows_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoWindows.CheckedChanged
        If rdoWindows.Checked = True Then
            ' The warning only appears when the button becomes checked. Answering No checks
            ' rdoSpecific instead, and its handler performs the resets and validation.
            If MessageBox.Show("Enabling a trusted connection can cause problems for ASP.NET accounts access rights.  Are you sure you want to enable this option?", "Hub Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Information) <> DialogResult.Yes Then
                rdoSpecific.Checked = True
                Exit Sub
            End If
        End If
        TestValidate()
        If Me.rdoSpecific.Checked = True Then
            txtUsername.Enabled = True
            txtPassword.Enabled = True
        Else
            txtUsername.Enabled = False
            txtPassword.Enabled = False
        End If

        DbaseScan = False
        DBaseValid = False
        cboExisting.Items.Clear()
        cboExisting.Text = ""
        cboExisting.Enabled = True
    End Sub

    Private Sub rdoSpecific_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoSpecific.CheckedChanged
        If rdoSpecific.Checked = True Then
            txtUsername.Enabled = True
            txtPassword.Enabled = True
        Else
            txtUsername.Enabled = False
            txtPassword.Enabled = False
        End If

        ' Switching authentication mode invalidates the list and confirmation, the same as a
        ' credential edit.
        DbaseScan = False
        DBaseValid = False
        cboExisting.Items.Clear()
        cboExisting.Text = ""
        cboExisting.Enabled = True

        TestValidate()
    End Sub

#End Region

#Region " Database "

    ''' <summary>
    ''' Assigning Text fires this handler once more with no spaces left. For example, "My Hub"
    ''' becomes "My_Hub", because spaces are replaced with underscores.
    ''' </summary>
    Private Sub txtNewDatabase_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewDatabase.TextChanged
        DbaseScan = False
        DBaseValid = False
        TestValidate()
        If Me.txtNewDatabase.Text.IndexOf(" ") <> -1 Then Me.txtNewDatabase.Text = txtNewDatabase.Text.Replace(" ", "_")
    End Sub


#End Region

#Region " Hub Details "

    Private Sub txtHubTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHubTitle.TextChanged
        TestValidate()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if attached elsewhere.
    ''' </summary>
    Private Sub rdoDemo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        TestValidate()
    End Sub

    Private Sub rdoRegister_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        TestValidate()
    End Sub

    Private Sub txtHubDirectory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHubDirectory.TextChanged
        TestValidate()
    End Sub

    Private Sub cmdLocate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocate.Click
        FolderBrowserDialog1.Description = "Select the directory that packages and other data files will reside."
        'set the root folder that the folder browser dialog box starts in
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        ' Creates a Hubs folder under the application base directory to start the browser in. If
        ' creation fails the error is published and the dialog still opens.
        If Not System.IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Hubs") Then
            Try
                System.IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Hubs")
            Catch ex As Exception
                ExceptionManager.Publish(ex)

            End Try
        End If
        FolderBrowserDialog1.SelectedPath = AppDomain.CurrentDomain.BaseDirectory & "Hubs"
        FolderBrowserDialog1.ShowNewFolderButton = True

        'Select Case the result that is returned from the showdialog 
        Select Case FolderBrowserDialog1.ShowDialog(Me)
            ' Both OK and Yes are accepted as a confirmed choice.
            Case DialogResult.OK, DialogResult.Yes
                'assign the text of the textbox to be the name
                'of the folder that was selected
                txtHubDirectory.Text = FolderBrowserDialog1.SelectedPath

        End Select

        ' Runs after any choice, including Cancel, so the colours reflect the current directory
        ' text.
        TestValidate()

    End Sub

    Private Sub tabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        TestValidate()
    End Sub

    Private Sub txtNewDatabase_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewDatabase.GotFocus
        ' Focusing the new-name box switches the dialog into create mode, which relabels the
        ' connect button.
        rdoNbase.Checked = True
    End Sub

    Private Sub cboServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServer.TextChanged
        ' Revalidation only. The list and flags are reset by the KeyPress and SelectedIndexChanged
        ' handlers.
        TestValidate()
    End Sub

#End Region

End Class
