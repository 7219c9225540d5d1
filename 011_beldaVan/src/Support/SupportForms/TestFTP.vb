' Gives a hand-run test bench for the FTP client. Each of the three buttons logs in with the
' server, user and password typed into the form, runs one operation (listings, one download or a
' directory upload) and closes the client in a Finally block. During transfers the client's
' Progress events move the progress bar. Its ErrorMessage events, like exceptions caught by the
' buttons, appear as message boxes. One shared client instance serves every button, and each click
' opens and ends its own session.
Imports beldaVan.FTP
Namespace Support.SupportForms
Partial Public Class TestFTP
    Inherits System.Windows.Forms.Form
    Implements Interfaces.Form

    Public Event RequestTask(ByVal Sender As Object, ByRef args As beldaVan.Forms.BaseEventArgs) Implements Interfaces.Form.RequestTask
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind aFTP_Progress and
    ''' aFTP_ErrorMessage. It is created in the constructor before InitializeComponent, so it exists
    ''' before any button can be clicked.
    ''' </summary>
    Private WithEvents aFTP As FtpClient

    Public Sub New()
        MyBase.New()

        Me.aFTP = New FtpClient
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        Try
            Me.aFTP.VerboseDebugging = True
            ' A failed login leaves quietly, but Exit Sub inside Try still runs the Finally block,
            ' so Close is called on this path too.
            If Not Me.aFTP.Login(txtServer.Text, txtUser.Text, txtPassword.Text) Then Exit Sub
            Dim Items() As String
            ' The three listings run in order on the one logged-in session, each assigned to
            ' Items.
            Items = Me.aFTP.GetFileList("tools/sr/")
            Items = Me.aFTP.GetFileList("*.*")
            Items = Me.aFTP.GetDirectory("tools/sr")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.aFTP.Close()
        End Try
    End Sub
    Private Sub aFTP_Progress(ByVal Operation As beldaVan.FTP.FtpClient.FileDirection, ByVal Current As Double, ByVal Total As Double, ByVal fileName As String, ByRef CancelOperation As Boolean) Handles aFTP.Progress
        Try
            Debug.WriteLine(Current & vbTab & Total, fileName)
            ' A Total that differs from the bar's Maximum is treated as a new transfer, so the bar
            ' is reset before its range changes. For example, Total 2048 then Current 1024 gives
            ' Maximum 2048 and Value 1024, a half-full bar. CInt rounds the Double values to whole
            ' numbers.
            If ProgressBar1.Maximum <> Total Then
                ProgressBar1.Value = 0
                ProgressBar1.Maximum = CInt(Total)
            End If
            ' If Current exceeds Maximum, the ProgressBar throws ArgumentOutOfRangeException. The
            ' empty Catch swallows that and any other exception, so nothing propagates out of the
            ' handler.
            ProgressBar1.Value = CInt(Current)
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' The client catches its own failures and reports them here, not by throwing.
    ''' </summary>
    Private Sub aFTP_ErrorMessage(ByVal sender As Object, ByVal ex As System.Exception) Handles aFTP.ErrorMessage
        MessageBox.Show(ex.Message)
    End Sub

    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.ReceiveTask

    End Sub

    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Form.EnableControls

    End Sub

    Public Property [ExtendedSettings]() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Form.ExtendedSettings
        Get

        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)

        End Set
    End Property

    Public Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.LoadData

    End Sub

    Public Sub LoadSettings() Implements beldaVan.Interfaces.Form.LoadSettings

    End Sub

    Public Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As System.Windows.Forms.UserControl = Nothing) Implements beldaVan.Interfaces.Form.SetControl

    End Sub

    Public Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.SetExtendedSettings

    End Sub

    Public Sub ActivateData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.ActivateData

    End Sub

    Public Sub LoadInterface() Implements beldaVan.Interfaces.Form.LoadInterface

    End Sub

    Public Sub MainForm(ByRef aForm As System.Windows.Forms.Form) Implements beldaVan.Interfaces.Form.MainForm

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Me.aFTP.VerboseDebugging = True
            If Not Me.aFTP.Login(txtServer.Text, txtUser.Text, txtPassword.Text) Then Exit Sub

            ' Download returns a Boolean, and that result alone chooses between Score and Fail.
            If Me.aFTP.Download("hubs.zip", "c:\habs2.zip") Then
                MessageBox.Show("Score")
            Else
                MessageBox.Show("Fail")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.aFTP.Close()
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.aFTP.VerboseDebugging = True
            If Not Me.aFTP.Login(txtServer.Text, txtUser.Text, txtPassword.Text) Then Exit Sub
            ' Follows the same login, work and Close pattern as the other buttons, here uploading
            ' the local C:\tools folder.
            Me.aFTP.UploadDirectory("C:\tools", True)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.aFTP.Close()
        End Try

    End Sub
End Class
End Namespace
