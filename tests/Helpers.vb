' What the tests share: the servers .ci/run starts on 127.0.0.1, a game folder with the stand-in
' ucc.exe, the program started as a user starts it, and a user's answers to its dialogs.
Imports System.Diagnostics
Imports TORRATIA

Public Module Helpers

    Public ReadOnly httproot As String = Environ("TORRATIA_HTTP_ROOT")
    Public ReadOnly httpurl As String = Environ("TORRATIA_HTTP_URL")
    Public ReadOnly ftproot As String = Environ("TORRATIA_FTP_ROOT")
    Public ReadOnly ftpport As String = Environ("TORRATIA_FTP_PORT")

    ' A new folder under the system's temp folder.
    Public Function newfolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "torratia-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Public Sub write(ByVal file As String, ByVal size As Integer)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim data(size - 1) As Byte
        Dim random As New Random(size)
        random.NextBytes(data)
        IO.File.WriteAllBytes(file, data)
    End Sub

    ' A game folder: System holds the stand-in ucc.exe, and each package named is written with
    ' 5000 bytes.
    Public Function newgame(ByVal ParamArray packages() As String) As String
        Dim game As String = newfolder()
        Directory.CreateDirectory(Path.Combine(game, "System"))
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ucc.exe"), Path.Combine(game, "System", "ucc.exe"))
        For Each package As String In packages
            write(Path.Combine(game, package), 5000)
        Next
        Return game
    End Function

    ' Starts the program as a user does, with no saved settings: the agreement, then I Agree.
    Public Function start(Optional ByVal anew As Boolean = True) As Form1
        For Each section As String In New String() {"TORRATIA2", "TORRATIA2_LAN"}
            Try
                If anew Then DeleteSetting(section)
            Catch ex As ArgumentException
            End Try
        Next
        Dim splash As New frmSplash
        splash.Show()
        splash.Button1.PerformClick()
        ' The test runner is the process here, so the program's folder is this one.
        Form1.apppath = AppDomain.CurrentDomain.BaseDirectory
        Return Application.OpenForms.OfType(Of Form1)().Last()
    End Function

    ' The settings a user gives in TORRATIA Settings for this game folder.
    Public Function configure(ByVal f As Form1, ByVal game As String) As Form1
        Form1.uccpath = Path.Combine(game, "System")
        Form1.comppath = Path.Combine(game, "Compressed")
        Form1.decomppath = Path.Combine(game, "Decompressed")
        Form1.cfolder = Path.Combine(game, "Cache")
        Form1.ftptempfolder = Path.Combine(game, "ftptemp")
        Form1.useexcep = False
        f.Text1.Text = game
        Return f
    End Function

    ' The redirect and game server FTP settings for the FTP server .ci/run starts.
    Public Sub ftpsettings(ByVal folder As String)
        Directory.CreateDirectory(Path.Combine(ftproot, folder))
        Form1.ftpserv = "127.0.0.1"
        Form1.ftpport = ftpport
        Form1.ftpuser = "torratia"
        Form1.ftppass = "secret"
        Form1.ftppath = folder
        Form1.ftppasv = True
        Form1.utftpserv = "127.0.0.1"
        Form1.utftpport = ftpport
        Form1.utftpuser = "torratia"
        Form1.utftppass = "secret"
        Form1.utftppasv = False
    End Sub

    Public Sub closeall()
        answers.Clear()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

    ' The answers a user gives to the next modal dialogs, in order: the text typed into the
    ' dialog (Nothing for none), and the button pressed.
    Private ReadOnly answers As New Queue(Of String())
    Private answered As Form

    Public Sub answer(ByVal text As String, ByVal button As String)
        answers.Enqueue(New String() {text, button})
        If answers.Count > 1 Then Exit Sub
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   If answers.Count = 0 Then
                                       timer.Stop()
                                       Exit Sub
                                   End If
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(d) d.Modal AndAlso d.Visible AndAlso d IsNot answered)
                                   If dialog Is Nothing Then Exit Sub
                                   answered = dialog
                                   Dim a() As String = answers.Dequeue()
                                   If a(0) IsNot Nothing Then input(dialog).Text = a(0)
                                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = a(1)).PerformClick()
                               End Sub
        timer.Start()
    End Sub

    ' An input box's text box, or the file name box of a file dialog.
    Private Function input(ByVal dialog As Form) As Control
        Dim label As Label = dialog.Controls.OfType(Of Label)().FirstOrDefault(Function(l) l.Text = "File name:")
        If label Is Nothing Then Return dialog.Controls.OfType(Of TextBox)().First()
        Return dialog.Controls.OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - label.Top)).First()
    End Function

End Module
