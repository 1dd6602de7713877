' Collects FTP server, user, password, path, port and passive-mode settings and writes them into
' one of two field sets on Form1, chosen by Form1.ftpset. OK saves and then closes; Cancel closes
' without saving.
Imports System.Windows.Forms.Control

Public Class frmftp
    Inherits System.Windows.Forms.Form
    Private ftppass As String

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only the exact value "r" selects the ftp-prefixed fields; any other value, including
        ' empty, writes the utftp-prefixed set.
        If Form1.ftpset = "r" Then
            Form1.ftpserv = Text1.Text
            Form1.ftpuser = Text2.Text
            Form1.ftppass = Text3.Text
            Form1.ftppath = Text4.Text
            ' The port is stored as typed, with no numeric check here.
            Form1.ftpport = Text5.Text
            Form1.ftppasv = CheckBox1.Checked
        Else
            Form1.utftpserv = Text1.Text
            Form1.utftpuser = Text2.Text
            Form1.utftppass = Text3.Text
            Form1.utftppath = Text4.Text
            Form1.utftpport = Text5.Text
            Form1.utftppasv = CheckBox1.Checked
        End If
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub frmftp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' This handler has no Handles clause.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Text3.Enabled = True
        Text3.Text = ftppass
    End Sub


    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)
        For i As Integer = 0 To control.Controls.Count() - 1
            ' Only controls whose immediate base class is ButtonBase match, such as Button or
            ' CheckBox; a class derived from Button would not.
            If control.Controls.Item(i).GetType().BaseType Is GetType(ButtonBase) Then CType(control.Controls.Item(i), ButtonBase).FlatStyle = FlatStyle.System

            ' The test is on the parent's count, which is nonzero inside the loop, so every child
            ' is descended into.
            If control.Controls.Count > 0 Then RecursivelyFormatForWinXP((control.Controls.Item(i)))

        Next
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub
End Class
