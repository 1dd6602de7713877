' Finds game-server package files that are missing from a redirect server and, if asked,
' compresses them with ucc so they can be uploaded. torratia chooses the compression suffix, the
' ucc command and the exception list from utversion, then locks the controls with disable_items.
' It lists the game-server files (local, recursive local or FTP) and the redirect files (HTTP, FTP
' or local) into shared arrays, and clean drops the ineligible entries before a name-by-name
' comparison. Missing entries are queued by index in toup, downloaded to uccpath when they come
' from FTP, compressed, and copied or moved into comppath. Each Exit Sub or GoTo after
' disable_items passes through enable_items.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Functions"
    ' The exception list torratia picks for the game version; clean reads it.
    Dim elist As String
    ''' <summary>
    ''' Reads shared settings (utversion, elist_touse, utqtype, qtype, Check1, CheckBox1, comppath,
    ''' copyfile) and runs the whole check in one pass. The listing helpers fill filenames,
    ''' folderlist, bigdll and their counts by reference for the later steps.
    ''' </summary>
    Public Sub torratia()
        ' Cleared first, so an elist_touse value that matches no branch leaves it empty, and clean
        ' then uses no exceptions because it requires elist <> "".
        elist = ""
        ' Defaults to "compress"; only version "1" replaces it with "LZMACompress".
        Dim compcommand As Object = "compress"
        Dim tounzip As String
        ' Stays 0 unless the version sets it: -1 for "1" and 1 for "5". It is passed unchanged to
        ' the redirect listing call.
        Dim zextra As Integer
        ' utversion is compared as the strings "1" to "5"; any other value leaves through Case
        ' Else before disable_items runs.
        Select Case utversion
            Case "1"
                tounzip = "lzma"
                compcommand = "LZMACompress"
                zextra = -1
                If elist_touse = "Original Content" Then
                    elist = apppath & "\elists\ut99\ut1.ini"
                End If
                If elist_touse = "Original & Bonus Pack Content" Then
                    elist = apppath & "\elists\ut99\ut1&bonuses.ini"
                End If
                If elist_touse = "Custom (ut1custom.ini)" Then
                    elist = apppath & "\elists\ut99\ut1custom.ini"
                End If
            Case "2"
                tounzip = "uz2"
                If elist_touse = "Original Content" Then
                    elist = apppath & "\elists\UT2003\2k3.ini"
                End If
                If elist_touse = "Original & Bonus Pack Content" Then
                    elist = apppath & "\elists\UT2003\2k3&bonuses.ini"
                End If
                If elist_touse = "Custom (2k3custom.ini)" Then
                    elist = apppath & "\elists\UT2003\2k3custom.ini"
                End If
            Case "3"
                tounzip = "uz2"
                If elist_touse = "Original Content" Then
                    elist = apppath & "\elists\U2XMP\u2xmp.ini"
                End If
                If elist_touse = "Original & Bonus Pack Content" Then
                    elist = apppath & "\elists\U2XMP\u2xmp&bonuses.ini"
                End If
                If elist_touse = "Custom (u2xmpcustom.ini)" Then
                    elist = apppath & "\elists\U2XMP\u2xmpcustom.ini"
                End If
            Case "4"
                tounzip = "uz2"
                If elist_touse = "Original Content" Then
                    elist = apppath & "\elists\UT2004\2k4.ini"
                End If
                If elist_touse = "Original & Bonus Pack Content" Then
                    elist = apppath & "\elists\UT2004\2k4&bonuses.ini"
                End If
                If elist_touse = "Custom (2k4custom.ini)" Then
                    elist = apppath & "\elists\UT2004\2k4custom.ini"
                End If
            Case "5"
                ' Shares version 1's list files but uses the "uz" suffix and the default
                ' "compress" command.
                tounzip = "uz"
                zextra = 1
                If elist_touse = "Original Content" Then
                    elist = apppath & "\elists\ut99\ut1.ini"
                End If
                If elist_touse = "Original & Bonus Pack Content" Then
                    elist = apppath & "\elists\ut99\ut1&bonuses.ini"
                End If
                If elist_touse = "Custom (ut1custom.ini)" Then
                    elist = apppath & "\elists\ut99\ut1custom.ini"
                End If
                'had a empty slot on the list if you couldnt tell :)
            Case Else
                ' Returns before disable_items, so there is nothing to re-enable.
                Exit Sub
        End Select
        disable_items()
        '/--------------------------------------------------------------------\
        '|                     CHECKING PATH VALIDITY                         |
        '\--------------------------------------------------------------------/
        If Not System.IO.File.Exists(uccpath & "\ucc.exe") Then 'searches for ucc
            ' When ucc.exe is not at uccpath, one fixed folder is tried, and uccpath is
            ' overwritten with it for this and later runs.
            If System.IO.File.Exists("C:\Customers\GameServers\ut2004\System\ucc.exe") Then
                uccpath = "C:\Customers\GameServers\ut2004\System"
            Else
                rtupd("Your path to ucc.exe isn't valid", True, True)
                ' Needed because disable_items has already run on this path.
                enable_items()
                Exit Sub
            End If
        End If

        ' The file count is kept as a string; clean converts it with Val and writes back an
        ' integer.
        Dim scount As String
        Dim statusstring As String
        Dim qerror As Integer
        Dim filenames() As String
        Dim folderlist() As String
        Dim dllcount As Integer
        Dim bigdll() As String
        Dim bigcount As Object
        Dim nup As Object
        Dim toup() As String
        Dim progtop As Object
        Dim i, s As Object

        '===== Get Files==================================================
        '/--------------------------------------------------------------------\
        '|                         GETS FILES                                 |
        '\--------------------------------------------------------------------/
        Select Case utqtype
            Case 1 '=== Local ================================================
                If (Not System.IO.Directory.Exists(fileloc)) Or (fileloc = "") Then
                    rtupd("The path specified to search isn't valid.", True, True)
                    enable_items()
                    Exit Sub
                Else
                    ' CheckBox1 chooses between the recursive and the flat local listing; a
                    ' statusstring of "True" from either aborts the run.
                    If CheckBox1.Checked Then
                        filelist_recursive(filenames, folderlist, scount, statusstring)
                        If statusstring = "True" Then GoTo enditall
                    Else
                        filelist(filenames, folderlist, scount, statusstring)
                        If statusstring = "True" Then GoTo enditall
                    End If

                End If
            Case 2 '=== FTP ==================================================
                ' The FTP listing also receives the compression suffix, unlike the local listings.
                filelist_ftp(filenames, folderlist, scount, statusstring, tounzip)
                If statusstring = "True" Then GoTo enditall
        End Select


        '/--------------------------------------------------------------------\
        '|                      GETS REDIRECT FILE LIST                       |
        '\--------------------------------------------------------------------/
        Select Case qtype
            Case 1 '=== HTTP ================================================
                get_http(dllcount, bigdll, zextra, tounzip, qerror, cachehtml)
            Case 2 '=== FTP =================================================
                get_ftp(dllcount, bigdll, zextra, tounzip, qerror, cachehtml)
            Case 3 '=== Local ===============================================
                get_local(dllcount, bigdll, zextra, tounzip, qerror, cachehtml)
        End Select
        ' Any nonzero qerror from the redirect listing ends the run before clean and the
        ' comparison.
        If qerror > 0 Then GoTo enditall '=== Code barfs when we don't here : (

        ' dllcount is the last index of bigdll, not its length, which is why the compare loop runs
        ' s = 0 To dllcount; for example, dllcount 9 reports 10 files.
        rtupd(dllcount + 1 & " files found on redirect server", False, True)

        '/--------------------------------------------------------------------\
        '|                      VARIABLES AND SUCH                            |
        '\--------------------------------------------------------------------/
        Dim qty As Object

        '/--------------------------------------------------------------------\
        '|                      REMOVES EXTRA DATA                            |
        '\--------------------------------------------------------------------/
        clean(filenames, bigcount, scount, folderlist)
        ' Empty counts are set to 0 so that Int can parse them; for example, scount 40 and
        ' bigcount 12 give qty 52, of which 40 are valid.
        If scount = "" Then scount = 0
        If bigcount = "" Then bigcount = 0
        qty = Int(scount) + Int(bigcount)

        rtupd("Found " & qty & " unreal files on game server.  " & scount & " are valid.", False, True)
        rtupd("======================================================", False, True)

        '/--------------------------------------------------------------------\
        '|                              LOOP                                  |
        '|                 COMPARES SERVER TO REDIRECT LIST                   |
        '|                   GETS FILES THAT NEED UP                          |
        '|                SETS FILES TO BE COMPRESSED/UPLOADED                |
        '|                    DOES SEVERAL OTHER THINGS                       |
        '\--------------------------------------------------------------------/
        For i = 0 To scount - 1 Step +1
            ' Blank names take no part in the comparison.
            If filenames(i) <> "" Then
                Dim found As Object = False
                ' Inclusive upper bound, matching dllcount as a last index.
                For s = 0 To dllcount
                    ' get_http upper-cases the redirect names when the compare is not
                    ' case-sensitive, so a name then also matches by its upper-case form.
                    If filenames(i) = bigdll(s) Or (qtype = 1 And cscomp = False And UCase(filenames(i)) = bigdll(s)) Then
                        found = True
                        Exit For '# found dll
                    End If
                Next
                '# if found dll
                If found = False Then '# if no file checks found
                    ' nup starts as Nothing, which compares equal to 0, so the header prints once,
                    ' just before the first missing file.
                    If nup = 0 Then rtupd("Files missing on redirect server:", False, True)
                    nup = nup + 1
                    rtupd(filenames(i), False, True)
                    ' toup is used from index 1, because nup is incremented before the ReDim. For
                    ' example, if the first missing file is at i = 3, then nup = 1 and toup(1) =
                    ' 3.
                    ReDim Preserve toup(nup)
                    toup(nup) = i
                End If                '#  found dll
            End If     '# if its a package
        Next        '#loop server files
        '/--------------------------------------------------------------------\
        '|                             LOOP ENDED                             |
        '\--------------------------------------------------------------------/

        '/--------------------------------------------------------------------\
        '|                           COMPRESSES FILES                         |
        '\--------------------------------------------------------------------/
        If Check1.Checked And nup > 0 Then
            '**************** COMPRESS *****************************************
            Dim sourcefile As Object
            ' The bar runs from 1 to nup and is set to the loop counter i after each file.
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = nup
            ProgressBar1.Minimum = 1
            '/--------------------------------------------------------------------\
            '|                           MAKE FOLDER                               |
            '\--------------------------------------------------------------------/
            If Not System.IO.Directory.Exists(comppath) Then
                ' Created on demand so that the copy or move into comppath has a target.
                System.IO.Directory.CreateDirectory(comppath)
            End If
            rtupd("======================================================", False, True)
            rtupd("Compressing and moving " & nup & " files...", False, True)

            progtop = 0
            For i = 1 To nup Step +1
                '/--------------------------------------------------------------------\
                '|                            FTP DOWNLOAD                            |
                '\--------------------------------------------------------------------/

                If utqtype = 2 Then 'FTP
                    ' A copy already in ftptempfolder skips the download; folderlist is pointed
                    ' there, so sourcefile is built from that folder.
                    If System.IO.File.Exists(ftptempfolder & "/" & filenames(toup(i))) Then
                        folderlist(toup(i)) = ftptempfolder
                        rtupd("Using file in FTP Temp Folder", False, True)
                    Else

                        ' A new client is connected, logged in and closed for each file.
                        Dim utftp As New EnterpriseDT.Net.Ftp.FTPClient

                        utftp.RemoteHost = utftpserv
                        utftp.ControlPort = utftpport

                        With utftp
                            If utftppasv = True Then
                                utftp.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
                            Else
                                utftp.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
                            End If
                            Try
                                .Connect()
                                .User(utftpuser)
                                .Password(utftppass)
                                .TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY
                                ' folderlist still holds the server folder from the FTP listing at
                                ' this point; it is switched to uccpath after the download.
                                utftp.ChDir(folderlist(toup(i)))

                                ChDir(uccpath)
                                rtupd("Downloading " & filenames(toup(i)), False, True)
                                .Get(uccpath & "\" & filenames(toup(i)), filenames(toup(i)))
                                ' From here sourcefile points to the local copy, which is removed
                                ' again after compression.
                                folderlist(toup(i)) = uccpath

                                utftp.Quit()
                            Catch ex As Exception
                                ' The server's folder may also stand on this machine, so compression
                                ' looks where the download goes, cleared of any part that came; it
                                ' finds nothing there and the file is reported as FAIL.
                                rtupd(ex.Message, False, True)
                                If utftp.IsConnected Then utftp.Quit()
                                folderlist(toup(i)) = uccpath
                                If System.IO.File.Exists(uccpath & "\" & filenames(toup(i))) Then Kill(uccpath & "\" & filenames(toup(i)))
                            End Try
                        End With

                    End If

                End If 'qtype = 2
                '/--------------------------------------------------------------------\
                '|                        COMPRESSES                                  |
                '\--------------------------------------------------------------------/
                sourcefile = folderlist(toup(i)) & "\" & filenames(toup(i))
                ' The path is quoted so that a path with spaces stays one argument.
                Dim runcommand As String = "ucc " + compcommand + " " & ControlChars.Quote & sourcefile & ControlChars.Quote
                ' The code looks for ucc's output beside the source, with the suffix appended; for
                ' example, C:\maps\DM-X.ut2 with uz2 becomes C:\maps\DM-X.ut2.uz2.
                Dim zippedfile As Object = sourcefile & "." & tounzip
                ' Keeps the compressed file's name and places it in comppath.
                Dim destfile As Object = comppath & "\" & System.IO.Path.GetFileName(zippedfile)
                rtupd(sourcefile, False, True)
                rtupd("Compressing....", False, False)
                ' Sets the working folder to the ucc folder, so the bare "ucc" in runcommand is
                ' started from there.
                ChDir(uccpath)
                ' Waits for ucc to exit, so the existence check below sees the finished output.
                Shell(runcommand, AppWinStyle.Hide, True)
                If System.IO.File.Exists(zippedfile) Then
                    rtupd("OK | ", False, False)
                    progtop = progtop + 1
                    ' When comppath is the source folder, the output is already in place and
                    ' nothing is moved.
                    If Not zippedfile = destfile Then
                        ' Both branches delete an existing destfile first, because File.Copy and
                        ' File.Move as called here throw if the target exists.
                        If copyfile = True Then
                            rtupd("Copying....", False, False)
                            If System.IO.File.Exists(destfile) Then Kill(destfile)
                            System.IO.File.Copy(zippedfile, destfile)
                            System.IO.File.Delete(zippedfile)
                        Else
                            rtupd("Moving....", False, False)
                            If System.IO.File.Exists(destfile) Then Kill(destfile)
                            System.IO.File.Move(zippedfile, destfile)
                        End If
                    End If
                    If System.IO.File.Exists(destfile) Then
                        ' Sizes are taken only after the output has reached comppath; sourcefile
                        ' is still present at this point.
                        Dim origsize As Object = FileLen(sourcefile)
                        Dim unzsize As Object = FileLen(destfile)
                        ' For example, a 1,000,000-byte source and a 400,000-byte result give
                        ' "40%".
                        Dim pct As Object = Int((unzsize / origsize) * 100) & "%"
                        Dim mbk As Object
                        ' Uses 2^20 bytes as one megabyte; 3,500,000 bytes shows as "3M", and
                        ' 500,000 shows as "488K".
                        If unzsize > (2 ^ 20) Then
                            mbk = Int(unzsize / (2 ^ 20)) & "M"
                        Else
                            mbk = Int(unzsize / (2 ^ 10)) & "K"
                        End If
                        mbk = "     " & mbk & " (" & pct & ")"
                        rtupd("OK" & mbk & vbCrLf, False, True)
                    Else
                        rtupd("FAIL" & vbCrLf, False, True)
                        ' Takes back the success counted when the compressed file appeared, since
                        ' it never reached comppath.
                        progtop = progtop - 1
                    End If
                Else
                    rtupd("FAIL" & vbCrLf, False, True)
                End If 'compress and move

                '/--------------------------------------------------------------------\
                '|                      DELETE MORE ONLINE FILES                      |
                '\--------------------------------------------------------------------/
                ProgressBar1.Value = i
                ' Removes the downloaded FTP copy from uccpath after compression; copies used from
                ' ftptempfolder live elsewhere and are not touched.
                If (utqtype = 2 And System.IO.File.Exists(uccpath & "\" & filenames(toup(i)))) Then Kill(uccpath & "\" & filenames(toup(i)))
            Next 'compresses
            ' Hides and resets the bar so the next run starts from its minimum.
            ProgressBar1.Visible = False
            ProgressBar1.Value = 1
        End If '# if compression is on AND more files were found
        '/--------------------------------------------------------------------\
        '|                     SHOWS / HANDLES RESULTS                        |
        '\--------------------------------------------------------------------/

        'file stats
        rtupd("======================================================", False, True)
        ' The note about comppath appears only when compression ran on at least one file.
        If Check1.Checked = True And nup > 0 Then
            rtupd(vbCrLf & "----------------Important---------------", False, True)
            rtupd("Files missing on the redirect server were compressed and placed in " & comppath, False, True)
            rtupd("You can manually copy these files to your redirect server, or simply click the 'FTP to Srvr' button", False, True)
        End If
        ' nup is still Nothing when no file was missing, which equals 0 and skips the summary.
        If nup = 0 Then
            rtupd("All files found on the redirect server! :)", False, True)
            GoTo enditall
        End If
        rtupd("", False, True)
        rtupd(nup & " file(s) missing on the redirect server.", False, True)
        If Check1.Checked = True Then
            rtupd(progtop & " file(s) compresssed/moved successfully", False, True)
        End If
' The common exit for aborts and for the normal end; it turns the controls disabled at the start
' back on.
enditall:
        enable_items()
    End Sub
#End Region

    '/--------------------------------------------------------------------\
    '|                      REMOVES EXTRA DATA                            |
    '\--------------------------------------------------------------------/
    ' Keeps at 0 to scount - 1 only the game-server files that belong on the redirect; bigcount
    ' is the count removed.
    Sub clean(ByRef filenames() As String, ByRef bigcount As String, ByRef scount As String, ByRef folderlist() As String)
        ' Exception names are trimmed and lower-cased, and so are the file names checked against
        ' them, so matching ignores case and surrounding spaces.
        Dim exceptions As New List(Of String)
        Dim i As Integer, kept As Integer
        Dim name, folder As String
        ' Exceptions are used only when useexcep is on and torratia chose a list file that exists;
        ' otherwise nothing is dropped by name.
        If useexcep And elist <> "" And IO.File.Exists(elist) Then
            For Each name In IO.File.ReadAllLines(elist)
                If Trim(name) <> "" Then exceptions.Add(LCase(Trim(name)))
            Next
        End If
        ' Val turns an empty scount into 0, so the loop then does not run.
        For i = 0 To Val(scount) - 1
            name = filenames(i)
            folder = folderlist(i)
            If exceptions.Contains(LCase(name)) Then Continue For
            ' With ignoredir on, files listed from cfolder or decomppath are dropped, compared
            ' without regard to case.
            If ignoredir And (LCase(folder) = LCase(cfolder) Or LCase(folder) = LCase(decomppath)) Then Continue For
            ' Drops files under 4096 bytes, but only when they exist at folder\name on this
            ' machine; entries with no local file are kept.
            If TOsmall AndAlso IO.File.Exists(folder & "\" & name) AndAlso FileLen(folder & "\" & name) < 4096 Then Continue For
            ' "*.u*" also finds packages that are already compressed.
            If LCase(name) Like "*.uz" Or LCase(name) Like "*.uz2" Then Continue For
            ' Compacts in place; kept never passes i, so no unread entry is overwritten. Slots
            ' from kept onward keep old values, which the caller does not read.
            filenames(kept) = name
            folderlist(kept) = folder
            kept = kept + 1
        Next
        ' For example, a scount of "10" with 3 entries dropped gives kept 7, scount 7 and bigcount
        ' 3.
        bigcount = Val(scount) - kept
        scount = kept
    End Sub

    ' Turns off what starts work, so that no second run starts in the middle of one.
    Sub disable_items()
        ' The controls are handled as Object, so Enabled is set late-bound; enable_items lists the
        ' same seven controls and must be kept in step with this list.
        For Each item As Object In New Object() {command1, command5, mnuTORRATIA, mnuConfigMain, mnuProfiles, mnuExtras, ComboBox1}
            item.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Reverses disable_items over the same controls; torratia calls it on each path that follows
    ''' disable_items.
    ''' </summary>
    Sub enable_items()
        For Each item As Object In New Object() {command1, command5, mnuTORRATIA, mnuConfigMain, mnuProfiles, mnuExtras, ComboBox1}
            item.Enabled = True
        Next
    End Sub

End Class
