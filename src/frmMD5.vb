' Builds check entries for a package file chosen in the form. Button1_Click runs an external tool
' with a mastermd5 command, from the directory held in Form1.uccpath. It reads the MD5 and, in
' full mode, the GUID from the tool's output, then writes up to two "Checks=(...)" lines into
' rtb1. The radio choice sets the tool flag, the MD5Type number and whether the GUID is read.
' CheckBox4 skips the tool and puts "not allowed" in place of the MD5, and Button2_Click only
' fills the path box that Button1_Click reads.
Imports System.IO
Public Class frmMD5

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Dialog As New OpenFileDialog()
        ' The filter lists any file whose extension begins with u.
        Dialog.Filter = "*.u*|*.u*"
        If Dialog.ShowDialog = DialogResult.OK Then
            TextBox3.Text = Dialog.FileName
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' These are late-bound Object variables, and readguid starts as Nothing, so quick mode
        ' skips the GUID step.
        Dim filename As Object, uccargs As Object, fname As Object, readguid As Object = Nothing, md5type As Object
        Dim MD5 As Object = Nothing, Guid As Object = Nothing, qutemark As String = ControlChars.Quote, mycheck As Object, mycheck2 As Object
        Dim position As Object, guidtext As Object = Nothing
        Dim returnedstring As String = Nothing
        rtb1.Clear()
        ' With CheckBox4 set the file need not exist, because the tool is never run.
        If IO.File.Exists(TextBox3.Text) = False And CheckBox4.Checked = False Then
            Exit Sub
        End If
        filename = TextBox3.Text
        ' Full mode passes -f, gives MD5Type 2 and keeps the extension, while quick mode passes
        ' -q, gives MD5Type 0 and drops it, so C:\x\Foo.u yields FName "Foo.u" or "Foo".
        If RadioButton1.Checked = True Then
            uccargs = "mastermd5 -f " & qutemark & filename & qutemark
            readguid = True
            md5type = 2
            fname = filename
        Else
            uccargs = "mastermd5 -q " & qutemark & filename & qutemark
            md5type = 0
            fname = Path.GetFileNameWithoutExtension(filename)
        End If
        If CheckBox4.Checked Then
            readguid = False
        Else
            Dim p As New Process()
            Dim pi As New ProcessStartInfo()
            pi.FileName = Form1.uccpath & "\ucc.exe"
            pi.Arguments = uccargs
            pi.UseShellExecute = False
            pi.RedirectStandardOutput = True
            p.StartInfo = pi
            p.StartInfo.CreateNoWindow = True
            Try
                p.Start()
            Catch ex As Exception
                ' Any failure to start the process ends here with this message, not only a bad
                ' path.
                rtb1.Text = "Your path to ucc.exe isn't valid"
                Exit Sub
            End Try
            ' Read before waiting, so that ucc never blocks on a full output pipe.
            returnedstring = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            p.Close()
            ' The search ignores case, and InStr returns 0 when the marker is absent.
            position = InStr(returnedstring, "MD5 = [", CompareMethod.Text)
            ' Without it ucc failed: what it printed is shown instead of a check.
            If position = 0 Then
                rtb1.Text = returnedstring
                Exit Sub
            End If
            ' "MD5 = [" is 7 characters long, so a marker found at position 10 puts the hash at
            ' 17, and the next 32 characters are taken as the hex digest.
            MD5 = Mid(returnedstring, position + 7, 32)
        End If
        If readguid Then
            ' readguid is True only in full mode without CheckBox4, so returnedstring here is the
            ' tool output, and "GUID = [" is 8 characters long.
            position = InStr(returnedstring, "GUID = [", CompareMethod.Text)
            Guid = "," & "GUID=" & qutemark & Mid(returnedstring, position + 8, 32) & qutemark
            guidtext = Mid(returnedstring, position + 8, 32)
            If guidtext = "00000000000000000000000000000000" Then
                Guid = ""
                guidtext = ""
            End If
        End If
        ' With CheckBox4 set, MD5 is still Nothing here, so the box is emptied before the
        ' placeholder text is assigned.
        TextBox1.Text = MD5
        TextBox2.Text = guidtext
        If CheckBox4.Checked Then
            MD5 = "not allowed"
        End If
        ' Booleans concatenate as True or False, and the second line also carries the GUID
        ' attribute when one was kept, plus MaxGenerations=1.
        mycheck = "Checks=(" & "FName=" & qutemark & Path.GetFileName(fname) & qutemark & ",MD5=(" & qutemark & MD5 & qutemark & "),MD5Type=" & md5type & ",Optional=" & CheckBox3.Checked & ")"
        mycheck2 = "Checks=(" & "FName=" & qutemark & Path.GetFileName(fname) & qutemark & ",MD5=(" & qutemark & MD5 & qutemark & "),MD5Type=" & md5type & Guid & ",MaxGenerations=1,Optional=" & CheckBox3.Checked & ")"
        If CheckBox1.Checked Then
            ' Assigning replaces the text, and the next block appends, so with only CheckBox2 set
            ' the output starts from the box cleared at the start.
            rtb1.Text = "UTSecure:" & vbCrLf & mycheck2 & vbCrLf & vbCrLf
        End If
        If CheckBox2.Checked Then
            rtb1.Text = rtb1.Text & "AntiTCCC:" & vbCrLf & mycheck
        End If
    End Sub

    Private Sub rtb1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtb1.TextChanged

    End Sub

    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)
        Dim i As Integer

        ' Each child whose immediate base type is ButtonBase, such as Button, CheckBox or
        ' RadioButton, gets the system-drawn style, and every child is then searched the same way.
        For i = 0 To control.Controls.Count - 1
            'Is it a button?
            If control.Controls(i).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase) Then
                'Cast the control as its base type
                CType(control.Controls(i), System.Windows.Forms.ButtonBase).FlatStyle = Windows.Forms.FlatStyle.System
            End If

            'Does the control have children of its own?
            If control.Controls.Count > 0 Then
                'Yes it does, descend the hierarchy
                RecursivelyFormatForWinXP(control.Controls(i))
            End If
        Next i
    End Sub

    Private Sub frmMD5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turns on themed drawing of controls for the application when this form loads.
        Application.EnableVisualStyles()
    End Sub
End Class
