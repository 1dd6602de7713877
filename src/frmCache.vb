Imports System.IO

Public Class frmCache
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FolderBrowserDialog1.SelectedPath = TextBox1.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' cache.ini's [Cache] section maps each GUID.uxx file in the cache folder to its real name;
    ''' each one is copied to the chosen folder under that name.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The choices are stored on Form1 before cache.ini is looked for, so they are kept even
        ' when nothing gets converted; the tests read cdelete back as the text "True".
        Form1.ccfolder = TextBox1.Text
        Form1.cdelete = CheckBox1.Checked
        Form1.chierarchy = CheckBox2.Checked
        Form1.coverwrite = CheckBox3.Checked
        Dim ini As String = Form1.cfolder & "\cache.ini"
        If Not File.Exists(ini) Then
            Label2.Text = "No cache.ini found in " & Form1.cfolder
            Exit Sub
        End If
        Dim lines() As String = File.ReadAllLines(ini)
        Dim kept As New List(Of String)
        Dim insection As Boolean
        Dim converted, skipped As Integer
        Dim line, cachefile, target, folder As String
        For Each line In lines
            ' Only a line whose first character is "[" changes the section, and only "[Cache]"
            ' (any case, outer spaces trimmed) switches it on; lines before any header count as
            ' outside it, and an indented header is not taken as one.
            If Strings.Left(line, 1) = "[" Then insection = (LCase(Trim(line)) = "[cache]")
            ' The cache file is named by the text before the first "=", e.g. "AAAA=DM-Cached.ut2"
            ' gives <cfolder>\AAAA.uxx; a line without "=" yields its whole text here, but the
            ' next check keeps it anyway.
            cachefile = Form1.cfolder & "\" & Split(line, "=")(0) & ".uxx"
            If Not insection Or InStr(line, "=") = 0 OrElse Not File.Exists(cachefile) Then
                kept.Add(line)
                Continue For
            End If
            folder = TextBox1.Text
            ' With hierarchy ticked the real name's extension picks the subfolder, e.g.
            ' DM-Cached.ut2 goes to <target>\Maps; any extension not listed, such as .u or .int,
            ' lands in System.
            If CheckBox2.Checked Then
                Select Case LCase(Path.GetExtension(Mid(line, InStr(line, "=") + 1)))
                    Case ".unr", ".ut2", ".un2"
                        folder = folder & "\Maps"
                    Case ".utx"
                        folder = folder & "\Textures"
                    Case ".uax"
                        folder = folder & "\Sounds"
                    Case ".umx", ".ogg"
                        folder = folder & "\Music"
                    Case ".usx"
                        folder = folder & "\StaticMeshes"
                    Case ".ukx"
                        folder = folder & "\Animations"
                    Case Else
                        folder = folder & "\System"
                End Select
            End If
            Directory.CreateDirectory(folder)
            target = folder & "\" & Mid(line, InStr(line, "=") + 1)
            ' An existing target without overwrite is counted as skipped, its line is kept and its
            ' .uxx stays, even with delete ticked.
            If File.Exists(target) And Not CheckBox3.Checked Then
                skipped = skipped + 1
                kept.Add(line)
                Continue For
            End If
            File.Copy(cachefile, target, True)
            converted = converted + 1
            ' With delete ticked the .uxx is removed and its line is left out of kept, so the
            ' rewritten cache.ini stops listing it.
            If CheckBox1.Checked Then
                File.Delete(cachefile)
            Else
                kept.Add(line)
            End If
        Next
        ' cache.ini is rewritten only when deleting; otherwise it stays exactly as read.
        If CheckBox1.Checked Then File.WriteAllLines(ini, kept.ToArray())
        Label2.Text = converted & " files converted, " & skipped & " skipped."
    End Sub
End Class
