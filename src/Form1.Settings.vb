' Loads and saves the form's per-game settings in the current user's registry, and switches
' between games. readreg takes hard-coded defaults from utversion, adds any active profile to the
' section name, then lays saved values over them. Passwords are read as encrypted binary, and the
' tool path prefers an install folder found in the machine hive. writereg writes the same values
' back under the same section and key. The game menu handlers save the old game's settings before
' they change utversion and reload. parse_profile lists the profile sections that readreg and
' writereg can address.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' LOAD GLOBALS FROM REGISTRY
    Public Sub readreg()

        ' regsec and regini become the application and section passed to GetSetting, so together
        ' they name the key HKCU\Software\VB and VBA Program Settings\regsec\regini that every
        ' saved value below comes from.
        Dim regsec As Object
        Dim regini As Object
        ' These def locals are only fallbacks: each one is passed as the default of a GetSetting
        ' call, so it counts only while nothing is saved under that name.
        Dim defrtd As Object
        Dim defftph As Object
        Dim defftpf As Object
        Dim defmap As Object
        Dim defutftpf As Object
        ' instvalue is a key under HKLM and valuetou the value name in it that holds the install
        ' folder used to find the tool path.
        Dim instvalue As Object
        Dim valuetou As Object
        Dim saveduccpath As Object
        ' These stay Nothing when the binary value is missing, so the decrypt step is skipped and
        ' the password set by the Select below stays.
        Dim ftppassb() As Byte
        Dim utftppassb() As Byte

        Dim td As New TripleDES

        ' Each case sets the status text, the section name and default paths and FTP fields for
        ' one game. The shared fields are assigned here directly and then overwritten by saved
        ' values further down. A utversion outside 1 to 5 matches no case, leaving regini Nothing
        ' and the fields as they were.
        Select Case utversion
            Case 1 'UT1 LZMAs
                StatusBar1.Panels(0).Text = "Game:  UT1-lzma"
                regsec = "TORRATIA2"
                regini = "UT1LZMA"
                defrtd = "C:\UnrealTournament"
                defftph = "http://uz.gameservers.net"
                uccpath = "C:\UnrealTournament\System"
                defmap = "C:\UnrealTournament\Compressed"
                cfolder = "C:\UnrealTournament\Cache"
                decomppath = "C:\UnrealTournament\Decompressed"
                defftpf = "uz.gameservers.net"
                ftpuser = "upload"
                ftppath = "unrealtournament"
                ftppass = "upload"
                instvalue = "SOFTWARE\Unreal Technology\Installed Apps\UnrealTournament"
                valuetou = "Folder"
                ccfolder = "C:\UnrealTournament\Cache\Convert"
                ftptempfolder = "C:\UnrealTournament\ftptemp"
            Case 2 'UT2K3
                StatusBar1.Panels(0).Text = "Game:  UT2K3"
                regsec = "TORRATIA2"
                regini = "UT2K3"
                defrtd = "C:\UT2003"
                defftph = "http://uz2.gameservers.net/ut2003/"
                uccpath = "C:\UT2003"
                defmap = "C:\UT2003\Compressed"
                cfolder = "C:\UT2003\Cache"
                decomppath = "C:\UT2003\Decompressed"
                defftpf = "uz2.gameservers.net"
                ftpuser = "upload"
                ftppath = "unrealtournament2003"
                ftppass = "upload"
                instvalue = "SOFTWARE\Unreal Technology\Installed Apps\UT2003\"
                valuetou = "Folder"
                ccfolder = "C:\UT2003\Cache\Convert"
                ftptempfolder = "C:\UT2003\ftptemp"
            Case 3 'U2XMP
                StatusBar1.Panels(0).Text = "Game:  U2XMP"
                regsec = "TORRATIA2"
                regini = "U2XMP"
                defrtd = "C:\U2XMP"
                defftph = "http://uz2.gameservers.net/u2xmp/"
                uccpath = "C:\U2XMP"
                defmap = "C:\U2XMP\Compressed"
                decomppath = "C:\U2XMP\Decompressed"
                cfolder = "C:\U2XMP\Cache"
                defftpf = "uz2.gameservers.net"
                ftpuser = "upload"
                ftppath = "u2xmp"
                ftppass = "upload"
                instvalue = "SOFTWARE\Unreal Technology\Installed Apps\U2XMP\"
                valuetou = "Folder"
                ccfolder = "C:\U2XMP\Cache\Convert"
                ftptempfolder = "C:\U2XMP\ftptemp"
            Case 4 'UT2K4
                StatusBar1.Panels(0).Text = "Game:  UT2K4"
                regsec = "TORRATIA2"
                regini = "UT2K4"
                defrtd = "C:\UT2004"
                defftph = "http://uz2.gameservers.net/ut2004/"
                uccpath = "C:\UT2004\System"
                decomppath = "C:\UT2004\Decompressed"
                defmap = "C:\UT2004\Compressed"
                cfolder = "C:\UT2004\Cache"
                defftpf = "uz2.gameservers.net"
                ftpuser = "upload"
                ftppath = "unrealtournament2004"
                ftppass = "upload"
                instvalue = "SOFTWARE\Unreal Technology\Installed Apps\UT2004\"
                valuetou = "Folder"
                ccfolder = "C:\UT2004\Cache\Convert"
                ftptempfolder = "C:\UT2004\ftptemp"
            ' The defaults equal those of case 1, but regini differs, so the two modes keep
            ' separate saved settings.
            Case 5 'UT1 NPatch
                StatusBar1.Panels(0).Text = "Game:  UT1"
                regsec = "TORRATIA2"
                regini = "UT1"
                defrtd = "C:\UnrealTournament"
                defftph = "http://uz.gameservers.net"
                uccpath = "C:\UnrealTournament\System"
                defmap = "C:\UnrealTournament\Compressed"
                cfolder = "C:\UnrealTournament\Cache"
                decomppath = "C:\UnrealTournament\Decompressed"
                defftpf = "uz.gameservers.net"
                ftpuser = "upload"
                ftppath = "unrealtournament"
                ftppass = "upload"
                instvalue = "SOFTWARE\Unreal Technology\Installed Apps\UnrealTournament"
                valuetou = "Folder"
                ccfolder = "C:\UnrealTournament\Cache\Convert"
                ftptempfolder = "C:\UnrealTournament\ftptemp"
        End Select

        ' PROFILE OVERRIDE

        sufprofile = GetSetting("TORRATIA2", "Global", "Current", "")
        ' An empty "Current" value means the default profile. Otherwise the profile name is
        ' appended to the section, so "TORRATIA2" with profile "LAN" reads from "TORRATIA2_LAN".
        If sufprofile = "" Then
            StatusBar1.Panels(3).Text = "Profile: Default"
        Else
            regsec = regsec & "_" & sufprofile
            StatusBar1.Panels(3).Text = "Profile: " & sufprofile
        End If

        Dim objrk As Microsoft.Win32.RegistryKey
        ' This path is where GetSetting and SaveSetting keep regsec and regini, so the binary
        ' password values sit in the same key as the string settings.
        objrk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\" + regsec + "\" & regini, True)

        ' If the key does not exist, objrk is Nothing and each call on it raises an error. On
        ' Error Resume Next skips those calls, so both byte arrays stay Nothing.
        On Error Resume Next
        ftppassb = objrk.GetValue("ftppassb")
        utftppassb = objrk.GetValue("utftppassb")
        objrk.Close()
        On Error GoTo 0
        If Not IsNothing(ftppassb) Then
            ftppass = td.Decrypt(ftppassb)
        End If
        If Not IsNothing(utftppassb) Then
            utftppass = td.Decrypt(utftppassb)
        End If

        ' The port is kept as text with "21" as the default. ftpuser and ftppath fall back to the
        ' values the game case set, so a game's defaults show only while nothing is saved.
        ftpserv = GetSetting(regsec, regini, "ftpsrv", defftpf)
        ftpport = GetSetting(regsec, regini, "ftpport", "21")
        ftpuser = GetSetting(regsec, regini, "ftpuser", ftpuser)
        ftppath = GetSetting(regsec, regini, "ftppath", ftppath)
        ftppromptpw = GetSetting(regsec, regini, "ftppromptpw", "False")
        ftppasv = GetSetting(regsec, regini, "ftppasv", "False")

        utftpserv = GetSetting(regsec, regini, "utftpsrv", defutftpf)
        utftpport = GetSetting(regsec, regini, "utftpport", "21")
        utftpuser = GetSetting(regsec, regini, "utftpuser", utftpuser)
        utftppath = GetSetting(regsec, regini, "utftppath", utftppath)
        utftppromptpw = GetSetting(regsec, regini, "utftppromptpw", "False")
        utftppasv = GetSetting(regsec, regini, "utftppasv", "False")


        ' GetSetting returns text, which is converted to Boolean on assignment. writereg stores
        ' Checked itself, so it reads back as "True" or "False".
        CheckBox2.Checked = GetSetting(regsec, regini, "usepaths", "False") 'Use Multiple Paths
        copyfile = GetSetting(regsec, regini, "copyfile", "False")
        ignoredir = GetSetting(regsec, regini, "ignoredir", "True")

        'Read Reserve Server URL
        rurl = GetSetting(regsec, regini, "reserver", defftph)

        ' OVERRIDE IF REGISTRY IS PROVIDING VALUE FOR UCC-PATH
        On Error Resume Next
        Dim regUCC As Microsoft.Win32.RegistryKey
        ' The install folder from HKLM takes priority over the saved uccpath. If the key or value
        ' is missing, the error is cleared and installfolder stays Nothing.
        regUCC = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(instvalue, False)
        Dim installfolder As Object
        installfolder = regUCC.GetValue(valuetou)
        regUCC.Close()
        Err.Clear()
        On Error GoTo 0
        ' A missing key, missing value or empty folder all compare equal to "", so the saved or
        ' default uccpath is used. Otherwise "\System" is appended, so a folder "D:\Games\X" gives
        ' "D:\Games\X\System".
        If installfolder = "" Then
            uccpath = GetSetting(regsec, regini, "uccpath", uccpath)
        Else
            uccpath = installfolder & "\System"
        End If
        ' The saved value is read again, falling back to the path just chosen. It replaces that
        ' path only when ucc.exe exists in it. So a saved "E:\Tools" holding ucc.exe wins over the
        ' detected install, while a saved folder without ucc.exe does not.
        saveduccpath = GetSetting(regsec, regini, "uccpath", uccpath)

        If IO.File.Exists(saveduccpath & "\ucc.exe") Then
            uccpath = saveduccpath
        End If
        ' Only one trailing backslash is dropped, so "C:\X\System\" becomes "C:\X\System" and
        ' later code can append "\name" without doubling the separator.
        If Microsoft.VisualBasic.Right(uccpath, 1) = "\" Then
            uccpath = Microsoft.VisualBasic.Left(uccpath, Len(uccpath) - 1)
        End If
      ' On an automated run, fileloc and comppath keep whatever they already hold instead of
      ' taking the saved or default folders; writereg skips them under the same condition.
      If Not frmSplash.automated Then
        fileloc = GetSetting(regsec, regini, "mappath", defrtd)
        comppath = GetSetting(regsec, regini, "uz2path", defmap)
      End If
      decomppath = GetSetting(regsec, regini, "decomppath", decomppath)
        CheckBox1.Checked = GetSetting(regsec, regini, "recquery", "True")
        cscomp = GetSetting(regsec, regini, "casesenv", "1")
        cachehtml = GetSetting(regsec, regini, "cache", "0")
        TOsmall = GetSetting(regsec, regini, "smallcomp", "0")
        useexcep = GetSetting(regsec, regini, "useexcept", "1")
        elist_touse = GetSetting(regsec, regini, "elistuse", "Original Content")
        cfolder = GetSetting(regsec, regini, "cfolder", cfolder)

        ftpquery = GetSetting(regsec, regini, "ftpquery", "0") 'Query Remote Server?
        qtype = GetSetting(regsec, regini, "qtype", "1") '1 = Recurse, 2 = Flat, 3 = List
        utqtype = GetSetting(regsec, regini, "utqtype", "1") '1 = Finding Files, 2 = Find Folders
        qfileloc = GetSetting(regsec, regini, "qfileloc", "")
        ccfolder = GetSetting(regsec, regini, "ccfolder", ccfolder)
        cdelete = GetSetting(regsec, regini, "cdelete", "False")
        chierarchy = GetSetting(regsec, regini, "chierarchy", "False")
        coverwrite = GetSetting(regsec, regini, "coverwrite", "False")
        ftpfileloc = GetSetting(regsec, regini, "ftpfileloc", "")
        ftptempfolder = GetSetting(regsec, regini, "ftptempfolder", ftptempfolder)


        ' Text1 shows fileloc when utqtype is 1 and ftpfileloc for any other value, matching the
        ' query mode the menus get below.
        If utqtype = 1 Then
          Text1.Text = fileloc
        Else
          Text1.Text = ftpfileloc
        End If

        ' Calling the menu handlers gives the menus the same state as a click would. Values
        ' outside the cases leave the menus unchanged.
        Select Case qtype
            Case 1
                Call mnuHqt_Click(Me, Nothing)
            Case 2
                Call mnuFqt_Click(Me, Nothing)
            Case 3
                Call mnuLqt_Click(Me, Nothing)
        End Select

        Select Case utqtype
            Case 1
                Call mnuUTql_Click(Me, Nothing)
            Case 2
                Call mnuUTqF_Click(Me, Nothing)
        End Select

    End Sub


  ''' <summary>
  ''' Does nothing if this game is already checked. Otherwise it deletes the temporary list in the
  ''' current tool folder and saves while utversion still names the old game. Only then does it
  ''' change utversion and reload. Switching first would save the old values under the new game's
  ''' section, and the delete must use uccpath before readreg replaces it.
  ''' </summary>
  Public Sub mnuUT1m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUT1m.Click

    If mnuUT1m.Checked = True Then Exit Sub
    If IO.File.Exists(uccpath & "\~templist.txt") Then Kill(uccpath & "\~templist.txt")
    If Not IsNothing(utversion) Then
      Call writereg()
    End If
    utversion = 1  '1 = UT1, 2 = UT2K3, 3 = U2XMP, 4 = UT2K4, 5 = UT1-Non Patch
    readreg()
    mnuUT1m.Checked = True
    mnuUT2k3m.Checked = False
    mnuU2XMPm.Checked = False
    mnuUT2k4.Checked = False
    mnuUT1UZ.Checked = False
    rtstatus.Clear()
    ' For this mode both menu items are disabled; the other two handlers here enable them.
    mnuUinstall.Enabled = False
    mnuUList.Enabled = False

  End Sub

  ''' <summary>
  ''' Same sequence as mnuUT1m_Click with utversion 2, and it enables mnuUinstall and mnuUList.
  ''' </summary>
  Public Sub mnuUT2k3m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUT2k3m.Click

    If mnuUT2k3m.Checked = True Then Exit Sub
    If IO.File.Exists(uccpath & "\~templist.txt") Then Kill(uccpath & "\~templist.txt")
    If Not IsNothing(utversion) Then
      Call writereg()
    End If
    utversion = 2
    readreg()
    mnuUT1m.Checked = False
    mnuUT2k3m.Checked = True
    mnuU2XMPm.Checked = False
    mnuUT2k4.Checked = False
    mnuUT1UZ.Checked = False
    rtstatus.Clear()
    mnuUinstall.Enabled = True
    mnuUList.Enabled = True

  End Sub

  ''' <summary>
  ''' Same sequence as mnuUT1m_Click with utversion 4, and it enables mnuUinstall and mnuUList.
  ''' </summary>
  Public Sub mnuUT2k4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUT2k4.Click

    If mnuUT2k4.Checked = True Then Exit Sub
    If IO.File.Exists(uccpath & "\~templist.txt") Then Kill(uccpath & "\~templist.txt")
    If Not IsNothing(utversion) Then
      Call writereg()
    End If
    utversion = 4
    readreg()
    mnuUT1m.Checked = False
    mnuUT2k3m.Checked = False
    mnuU2XMPm.Checked = False
    mnuUT2k4.Checked = True
    mnuUT1UZ.Checked = False
    rtstatus.Clear()
    mnuUinstall.Enabled = True
    mnuUList.Enabled = True

  End Sub

    ' SAVE GLOBALS TO REGISTRY
    ' The mirror of readreg: the same section and key, the same values.
    Public Sub writereg()
        ' Before Form1_Load has ended nothing has been read yet, so saving would overwrite the
        ' stored settings with empty ones.
        If Not initgui Then Exit Sub
        ' The section starts from the base name each time, so the profile suffix is added exactly
        ' once, as readreg does.
        Dim regsec As Object = "TORRATIA2"
        Dim regini As Object
        Dim td As New TripleDES
        ' Same mode-to-section mapping as readreg. For any other utversion nothing is written.
        Select Case utversion
            Case 1
                regini = "UT1LZMA"
            Case 2
                regini = "UT2K3"
            Case 3
                regini = "U2XMP"
            Case 4
                regini = "UT2K4"
            Case 5
                regini = "UT1"
            Case Else
                Exit Sub
        End Select
        If sufprofile <> "" Then regsec = regsec & "_" & sufprofile

        ' The mode goes to a Config section of the profile's application, apart from the game
        ' sections.
        SaveSetting(regsec, "Config", "mode", utversion)
        ' The passwords are only stored encrypted, as the binary values readreg decrypts.
        Dim objrk As Microsoft.Win32.RegistryKey
        ' CreateSubKey makes the key when it is missing, unlike the OpenSubKey call in readreg, so
        ' the first save for a new profile or game can store the passwords.
        objrk = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\VB and VBA Program Settings\" + regsec + "\" & regini)
        ' A password that is Nothing is not written, so any earlier stored value stays in the key.
        If Not IsNothing(ftppass) Then objrk.SetValue("ftppassb", td.Encrypt(ftppass), Microsoft.Win32.RegistryValueKind.Binary)
        If Not IsNothing(utftppass) Then objrk.SetValue("utftppassb", td.Encrypt(utftppass), Microsoft.Win32.RegistryValueKind.Binary)
        objrk.Close()

        SaveSetting(regsec, regini, "ftpsrv", ftpserv)
        SaveSetting(regsec, regini, "ftpport", ftpport)
        SaveSetting(regsec, regini, "ftpuser", ftpuser)
        SaveSetting(regsec, regini, "ftppath", ftppath)
        SaveSetting(regsec, regini, "ftppromptpw", ftppromptpw)
        SaveSetting(regsec, regini, "ftppasv", ftppasv)
        SaveSetting(regsec, regini, "utftpsrv", utftpserv)
        SaveSetting(regsec, regini, "utftpport", utftpport)
        SaveSetting(regsec, regini, "utftpuser", utftpuser)
        SaveSetting(regsec, regini, "utftppath", utftppath)
        SaveSetting(regsec, regini, "utftppromptpw", utftppromptpw)
        SaveSetting(regsec, regini, "utftppasv", utftppasv)
        SaveSetting(regsec, regini, "usepaths", CheckBox2.Checked)
        SaveSetting(regsec, regini, "copyfile", copyfile)
        SaveSetting(regsec, regini, "ignoredir", ignoredir)
        SaveSetting(regsec, regini, "reserver", rurl)
        ' uccpath is saved after readreg has applied the install folder and dropped any trailing
        ' backslash. The next readreg uses it only if ucc.exe is still found there.
        SaveSetting(regsec, regini, "uccpath", uccpath)
        ' As readreg, an unattended run leaves the saved game and compressed folders alone.
        If Not frmSplash.automated Then
            SaveSetting(regsec, regini, "mappath", fileloc)
            SaveSetting(regsec, regini, "uz2path", comppath)
        End If
        SaveSetting(regsec, regini, "decomppath", decomppath)
        SaveSetting(regsec, regini, "recquery", CheckBox1.Checked)
        SaveSetting(regsec, regini, "casesenv", cscomp)
        SaveSetting(regsec, regini, "cache", cachehtml)
        SaveSetting(regsec, regini, "smallcomp", TOsmall)
        SaveSetting(regsec, regini, "useexcept", useexcep)
        SaveSetting(regsec, regini, "elistuse", elist_touse)
        SaveSetting(regsec, regini, "cfolder", cfolder)
        SaveSetting(regsec, regini, "ftpquery", ftpquery)
        SaveSetting(regsec, regini, "qtype", qtype)
        SaveSetting(regsec, regini, "utqtype", utqtype)
        SaveSetting(regsec, regini, "qfileloc", qfileloc)
        SaveSetting(regsec, regini, "ccfolder", ccfolder)
        SaveSetting(regsec, regini, "cdelete", cdelete)
        SaveSetting(regsec, regini, "chierarchy", chierarchy)
        SaveSetting(regsec, regini, "coverwrite", coverwrite)
        SaveSetting(regsec, regini, "ftpfileloc", ftpfileloc)
        SaveSetting(regsec, regini, "ftptempfolder", ftptempfolder)
    End Sub

    ''' <summary>
    ''' "Default" (no profile) first, then each saved profile: a settings section named
    ''' "TORRATIA2_name".
    ''' </summary>
    Public Function parse_profile() As String()
        ' "Default" is always at index 0, and the list holds only it when no settings key exists
        ' yet.
        Dim profiles As New List(Of String)
        profiles.Add("Default")
        Dim objrk As Microsoft.Win32.RegistryKey
        ' This parent key holds one subkey per application name used with SaveSetting, so each
        ' profile section shows up here.
        objrk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings")
        If Not IsNothing(objrk) Then
            ' The prefix test ignores case. Mid(section, 11) drops the ten-character prefix, so
            ' "TORRATIA2_LAN" gives "LAN" when no name value is saved. The base section has no
            ' underscore, so it is not listed a second time.
            For Each section As String In objrk.GetSubKeyNames()
                ' The name is also kept as a value, since a registry may not keep the case of its keys.
                If LCase(section).StartsWith("torratia2_") Then profiles.Add(GetSetting(section, "Config", "name", Mid(section, 11)))
            Next
            objrk.Close()
        End If
        Return profiles.ToArray()
    End Function

End Class
