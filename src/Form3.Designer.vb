Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    '
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents Check4 As System.Windows.Forms.CheckBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents text3 As System.Windows.Forms.TextBox
    Friend WithEvents check5 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents text4 As System.Windows.Forms.TextBox
    Friend WithEvents check6 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button8 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.Check4 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.check6 = New System.Windows.Forms.CheckBox()
        Me.check5 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.text3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.text4 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Path to ucc.exe:"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(8, 24)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(264, 20)
        Me.Text1.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Text1, "Enter your path to ucc.exe here.  Usually in the System folder (ie c:\ut2004serve" & _
        "r\System)")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Location to put compressed files:"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(8, 64)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(264, 20)
        Me.Text2.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.Text2, "Enter a path where you would like TORRATIA to save the files it compresses to.")
        '
        'Check1
        '
        Me.Check1.Location = New System.Drawing.Point(8, 16)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(256, 16)
        Me.Check1.TabIndex = 16
        Me.Check1.Text = "Use case-sensitive compare (recommended)"
        Me.ToolTip1.SetToolTip(Me.Check1, "If your web server doesn't preserve file case, disable this.")
        '
        'Check2
        '
        Me.Check2.Location = New System.Drawing.Point(8, 32)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(232, 16)
        Me.Check2.TabIndex = 17
        Me.Check2.Text = "Cache HTML list (faster)"
        Me.ToolTip1.SetToolTip(Me.Check2, "Enable this to make your HTTP queries faster.")
        '
        'Check3
        '
        Me.Check3.BackColor = System.Drawing.Color.Transparent
        Me.Check3.Location = New System.Drawing.Point(8, 88)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(240, 16)
        Me.Check3.TabIndex = 21
        Me.Check3.Text = "Do not compress files smaller than 4k (TO)"
        Me.Check3.UseVisualStyleBackColor = False
        '
        'Check4
        '
        Me.Check4.Location = New System.Drawing.Point(8, 48)
        Me.Check4.Name = "Check4"
        Me.Check4.Size = New System.Drawing.Size(232, 16)
        Me.Check4.TabIndex = 18
        Me.Check4.Text = "Use exception list:"
        Me.ToolTip1.SetToolTip(Me.Check4, "TORRATIA will use a list of files to filter out files that aren't needed on the redir" & _
        "ect")
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(64, 416)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(240, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 16)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "....."
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(240, 48)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 16)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "....."
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(152, 416)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.check6)
        Me.GroupBox1.Controls.Add(Me.check5)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Check3)
        Me.GroupBox1.Controls.Add(Me.Check2)
        Me.GroupBox1.Controls.Add(Me.Check1)
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.Check4)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 232)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 176)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Misc"
        '
        'check6
        '
        Me.check6.Location = New System.Drawing.Point(8, 136)
        Me.check6.Name = "check6"
        Me.check6.Size = New System.Drawing.Size(240, 32)
        Me.check6.TabIndex = 23
        Me.check6.Text = "Ignore cache folder and decompress folder when doing recursive queries"
        Me.ToolTip1.SetToolTip(Me.check6, "If TORRATIA finds files in either of the folders during a recursive query, TORRATIA will ig" & _
        "nore them.")
        '
        'check5
        '
        Me.check5.Location = New System.Drawing.Point(8, 104)
        Me.check5.Name = "check5"
        Me.check5.Size = New System.Drawing.Size(256, 32)
        Me.check5.TabIndex = 22
        Me.check5.Text = "Copy files instead of moving them when compressing/decompressing files"
        Me.ToolTip1.SetToolTip(Me.check5, "Copying files will inherit permissions from parent folder, where as moving will p" & _
        "reserve them if on same volume.")
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(24, 64)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(168, 21)
        Me.ComboBox1.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.ComboBox1, "Select what exception list you want to use.")
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(152, 48)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(40, 16)
        Me.Button7.TabIndex = 19
        Me.Button7.Text = "edit"
        '
        'text3
        '
        Me.text3.Location = New System.Drawing.Point(8, 144)
        Me.text3.Name = "text3"
        Me.text3.Size = New System.Drawing.Size(264, 20)
        Me.text3.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.text3, "Enter the path to your cache folder (ie c:\ut2004\Cache")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Cache folder:"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(240, 128)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(32, 16)
        Me.Button5.TabIndex = 10
        Me.Button5.Text = "....."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Location to put decompressed files:"
        '
        'text4
        '
        Me.text4.Location = New System.Drawing.Point(8, 104)
        Me.text4.Name = "text4"
        Me.text4.Size = New System.Drawing.Size(264, 20)
        Me.text4.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.text4, "Enter a path where you would like TORRATIA to save the files it decompresses to.")
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(240, 88)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(32, 16)
        Me.Button6.TabIndex = 7
        Me.Button6.Text = "....."
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 184)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(264, 20)
        Me.TextBox1.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.TextBox1, "When querying your UT server over ftp and file is found missing, torratia will check t" & _
        "his folder for the file before downloading it")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "UT FTP Query Temp Folder:"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(240, 168)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(32, 16)
        Me.Button8.TabIndex = 13
        Me.Button8.Text = "....."
        '
        'Form3
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 444)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.text4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.text3)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TORRATIA General Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
