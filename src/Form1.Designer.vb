#Region " Imports "

Imports System
Imports System.Net
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Collections
Imports System.Windows.Forms

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.WebClient1 = New System.Net.WebClient
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.command1 = New System.Windows.Forms.Button
        Me.command5 = New System.Windows.Forms.Button
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.rtstatus = New System.Windows.Forms.TextBox
        Me.command2 = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuTORRATIA = New System.Windows.Forms.MenuItem
        Me.mnuRedirect_list = New System.Windows.Forms.MenuItem
        Me.mnuSanityCheck = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuRedirectCleaner = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuUpdate = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MnuExit = New System.Windows.Forms.MenuItem
        Me.mnuConfigMain = New System.Windows.Forms.MenuItem
        Me.mnuSettings = New System.Windows.Forms.MenuItem
        Me.mnuMode = New System.Windows.Forms.MenuItem
        Me.mnuUT2k4 = New System.Windows.Forms.MenuItem
        Me.mnuU2XMPm = New System.Windows.Forms.MenuItem
        Me.mnuUT2k3m = New System.Windows.Forms.MenuItem
        Me.mnuUT1m = New System.Windows.Forms.MenuItem
        Me.mnuUT1UZ = New System.Windows.Forms.MenuItem
        Me.mnuServerMode = New System.Windows.Forms.MenuItem
        Me.mnuUTql = New System.Windows.Forms.MenuItem
        Me.mnuUTqF = New System.Windows.Forms.MenuItem
        Me.mnuRedirectMode = New System.Windows.Forms.MenuItem
        Me.mnuHqt = New System.Windows.Forms.MenuItem
        Me.mnuFqt = New System.Windows.Forms.MenuItem
        Me.mnuLqt = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuFTP = New System.Windows.Forms.MenuItem
        Me.mnuUTFTP = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuClear_Cache = New System.Windows.Forms.MenuItem
        Me.mnuProfiles = New System.Windows.Forms.MenuItem
        Me.mnuNewProfile = New System.Windows.Forms.MenuItem
        Me.mnuDeleteProfile = New System.Windows.Forms.MenuItem
        Me.mnuExtras = New System.Windows.Forms.MenuItem
        Me.MnuCompress = New System.Windows.Forms.MenuItem
        Me.mnuBatchCompress = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuDecompress = New System.Windows.Forms.MenuItem
        Me.mnuBatchDecompress = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuMD5 = New System.Windows.Forms.MenuItem
        Me.mnuFullMD5 = New System.Windows.Forms.MenuItem
        Me.mnuQuickMD5 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.mnuUinstall = New System.Windows.Forms.MenuItem
        Me.mnuUList = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnuConvertCache = New System.Windows.Forms.MenuItem
        Me.mnuHelpMain = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuPrintDebug = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebClient1
        '
        Me.WebClient1.BaseAddress = ""
        Me.WebClient1.CachePolicy = Nothing
        Me.WebClient1.Credentials = Nothing
        Me.WebClient1.Encoding = CType(resources.GetObject("WebClient1.Encoding"), System.Text.Encoding)
        Me.WebClient1.Headers = CType(resources.GetObject("WebClient1.Headers"), System.Net.WebHeaderCollection)
        Me.WebClient1.QueryString = CType(resources.GetObject("WebClient1.QueryString"), System.Collections.Specialized.NameValueCollection)
        Me.WebClient1.UseDefaultCredentials = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Location of files to check (Locally):"
        '
        'Text1
        '
        Me.Text1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Location = New System.Drawing.Point(8, 24)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(254, 20)
        Me.Text1.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Text1, "Locatin of files to check if on redirect.")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(312, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Redirect server to query (URL):"
        '
        'Text2
        '
        Me.Text2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Text2.BackColor = System.Drawing.SystemColors.Window
        Me.Text2.Location = New System.Drawing.Point(8, 88)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(254, 20)
        Me.Text2.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.Text2, "Your redirect server url, or local path.")
        '
        'command1
        '
        Me.command1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.command1.Location = New System.Drawing.Point(278, 8)
        Me.command1.Name = "command1"
        Me.command1.Size = New System.Drawing.Size(80, 32)
        Me.command1.TabIndex = 8
        Me.command1.Text = "Query Redirect"
        Me.ToolTip1.SetToolTip(Me.command1, "Query redirect for missing files.")
        '
        'command5
        '
        Me.command5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.command5.Location = New System.Drawing.Point(278, 48)
        Me.command5.Name = "command5"
        Me.command5.Size = New System.Drawing.Size(80, 32)
        Me.command5.TabIndex = 9
        Me.command5.Text = "FTP to Server"
        Me.ToolTip1.SetToolTip(Me.command5, "FTP files in compressed folder to redirect server.")
        '
        'Check1
        '
        Me.Check1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Location = New System.Drawing.Point(278, 88)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(88, 32)
        Me.Check1.TabIndex = 7
        Me.Check1.Text = "Compress missing files"
        Me.ToolTip1.SetToolTip(Me.Check1, "Select this checkbox to compress missing files during a query.")
        Me.Check1.UseVisualStyleBackColor = False
        '
        'rtstatus
        '
        Me.rtstatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtstatus.BackColor = System.Drawing.SystemColors.Window
        Me.rtstatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtstatus.Location = New System.Drawing.Point(0, 168)
        Me.rtstatus.MaxLength = 0
        Me.rtstatus.Multiline = True
        Me.rtstatus.Name = "rtstatus"
        Me.rtstatus.ReadOnly = True
        Me.rtstatus.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.rtstatus.Size = New System.Drawing.Size(366, 168)
        Me.rtstatus.TabIndex = 11
        Me.rtstatus.WordWrap = False
        '
        'command2
        '
        Me.command2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.command2.Location = New System.Drawing.Point(222, 8)
        Me.command2.Name = "command2"
        Me.command2.Size = New System.Drawing.Size(32, 16)
        Me.command2.TabIndex = 1
        Me.command2.Text = "....."
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTORRATIA, Me.mnuConfigMain, Me.mnuProfiles, Me.mnuExtras, Me.mnuHelpMain})
        '
        'mnuTORRATIA
        '
        Me.mnuTORRATIA.Index = 0
        Me.mnuTORRATIA.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRedirect_list, Me.mnuSanityCheck, Me.MenuItem16, Me.mnuRedirectCleaner, Me.MenuItem11, Me.mnuUpdate, Me.MenuItem13, Me.MnuExit})
        Me.mnuTORRATIA.Text = "TORRATIA"
        '
        'mnuRedirect_list
        '
        Me.mnuRedirect_list.Index = 0
        Me.mnuRedirect_list.Text = "Redirect File List..."
        '
        'mnuSanityCheck
        '
        Me.mnuSanityCheck.Index = 1
        Me.mnuSanityCheck.Text = "Sanity Check"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 2
        Me.MenuItem16.Text = "-"
        '
        'mnuRedirectCleaner
        '
        Me.mnuRedirectCleaner.Index = 3
        Me.mnuRedirectCleaner.Text = "Redirect Cleaner"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 4
        Me.MenuItem11.Text = "-"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Index = 5
        Me.mnuUpdate.Text = "Check for Update"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 6
        Me.MenuItem13.Text = "-"
        '
        'MnuExit
        '
        Me.MnuExit.Index = 7
        Me.MnuExit.Text = "Exit"
        '
        'mnuConfigMain
        '
        Me.mnuConfigMain.Index = 1
        Me.mnuConfigMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSettings, Me.mnuMode, Me.mnuServerMode, Me.mnuRedirectMode, Me.MenuItem2, Me.mnuFTP, Me.mnuUTFTP, Me.MenuItem10, Me.mnuClear_Cache})
        Me.mnuConfigMain.Text = "Settings"
        '
        'mnuSettings
        '
        Me.mnuSettings.Index = 0
        Me.mnuSettings.Text = "TORRATIA Settings..."
        '
        'mnuMode
        '
        Me.mnuMode.Index = 1
        Me.mnuMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUT2k4, Me.mnuU2XMPm, Me.mnuUT2k3m, Me.mnuUT1m, Me.mnuUT1UZ})
        Me.mnuMode.Text = "Game Version"
        '
        'mnuUT2k4
        '
        Me.mnuUT2k4.Index = 0
        Me.mnuUT2k4.Text = "UT 2004"
        '
        'mnuU2XMPm
        '
        Me.mnuU2XMPm.Index = 1
        Me.mnuU2XMPm.Text = "Unreal2 XMP"
        '
        'mnuUT2k3m
        '
        Me.mnuUT2k3m.Index = 2
        Me.mnuUT2k3m.Text = "UT 2003"
        '
        'mnuUT1m
        '
        Me.mnuUT1m.Index = 3
        Me.mnuUT1m.Text = "UT 99 (LZMA)"
        '
        'mnuUT1UZ
        '
        Me.mnuUT1UZ.Index = 4
        Me.mnuUT1UZ.Text = "UT 99 (UZ)"
        '
        'mnuServerMode
        '
        Me.mnuServerMode.Index = 2
        Me.mnuServerMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUTql, Me.mnuUTqF})
        Me.mnuServerMode.Text = "Game Server Query Mode"
        '
        'mnuUTql
        '
        Me.mnuUTql.Index = 0
        Me.mnuUTql.Text = "Local Path"
        '
        'mnuUTqF
        '
        Me.mnuUTqF.Index = 1
        Me.mnuUTqF.Text = "FTP"
        '
        'mnuRedirectMode
        '
        Me.mnuRedirectMode.Index = 3
        Me.mnuRedirectMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHqt, Me.mnuFqt, Me.mnuLqt})
        Me.mnuRedirectMode.Text = "Redirect Query Mode"
        '
        'mnuHqt
        '
        Me.mnuHqt.Index = 0
        Me.mnuHqt.Text = "HTTP"
        '
        'mnuFqt
        '
        Me.mnuFqt.Index = 1
        Me.mnuFqt.Text = "FTP"
        '
        'mnuLqt
        '
        Me.mnuLqt.Index = 2
        Me.mnuLqt.Text = "Local Path"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'mnuFTP
        '
        Me.mnuFTP.Index = 5
        Me.mnuFTP.Text = "Redirect FTP Settings..."
        '
        'mnuUTFTP
        '
        Me.mnuUTFTP.Index = 6
        Me.mnuUTFTP.Text = "Game Server FTP Settings..."
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 7
        Me.MenuItem10.Text = "-"
        '
        'mnuClear_Cache
        '
        Me.mnuClear_Cache.Index = 8
        Me.mnuClear_Cache.Text = "Clear Cache"
        '
        'mnuProfiles
        '
        Me.mnuProfiles.Index = 2
        Me.mnuProfiles.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewProfile, Me.mnuDeleteProfile})
        Me.mnuProfiles.Text = "Profiles"
        '
        'mnuNewProfile
        '
        Me.mnuNewProfile.Index = 0
        Me.mnuNewProfile.Text = "New"
        '
        'mnuDeleteProfile
        '
        Me.mnuDeleteProfile.Index = 1
        Me.mnuDeleteProfile.Text = "Delete"
        '
        'mnuExtras
        '
        Me.mnuExtras.Index = 3
        Me.mnuExtras.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCompress, Me.mnuBatchCompress, Me.MenuItem5, Me.mnuDecompress, Me.mnuBatchDecompress, Me.MenuItem12, Me.mnuMD5, Me.mnuFullMD5, Me.mnuQuickMD5, Me.MenuItem20, Me.mnuUinstall, Me.mnuUList, Me.MenuItem19, Me.mnuConvertCache})
        Me.mnuExtras.Text = "Extras"
        '
        'MnuCompress
        '
        Me.MnuCompress.Index = 0
        Me.MnuCompress.Text = "Compress File"
        '
        'mnuBatchCompress
        '
        Me.mnuBatchCompress.Index = 1
        Me.mnuBatchCompress.Text = "Batch Compress Files"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "-"
        '
        'mnuDecompress
        '
        Me.mnuDecompress.Index = 3
        Me.mnuDecompress.Text = "Decompress File"
        '
        'mnuBatchDecompress
        '
        Me.mnuBatchDecompress.Index = 4
        Me.mnuBatchDecompress.Text = "Batch Decompress Files"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 5
        Me.MenuItem12.Text = "-"
        '
        'mnuMD5
        '
        Me.mnuMD5.Index = 6
        Me.mnuMD5.Text = "MD5 Tool"
        '
        'mnuFullMD5
        '
        Me.mnuFullMD5.Index = 7
        Me.mnuFullMD5.Text = "Batch Full MD5"
        '
        'mnuQuickMD5
        '
        Me.mnuQuickMD5.Index = 8
        Me.mnuQuickMD5.Text = "Batch Quick MD5"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 9
        Me.MenuItem20.Text = "-"
        '
        'mnuUinstall
        '
        Me.mnuUinstall.Index = 10
        Me.mnuUinstall.Text = "UMOD Installer"
        '
        'mnuUList
        '
        Me.mnuUList.Index = 11
        Me.mnuUList.Text = "UMOD List Contents"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 12
        Me.MenuItem19.Text = "-"
        '
        'mnuConvertCache
        '
        Me.mnuConvertCache.Index = 13
        Me.mnuConvertCache.Text = "Cache Converter"
        '
        'mnuHelpMain
        '
        Me.mnuHelpMain.Index = 4
        Me.mnuHelpMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp, Me.mnuPrintDebug, Me.MenuItem14, Me.mnuAbout})
        Me.mnuHelpMain.Text = "Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 0
        Me.mnuHelp.Text = "Help"
        '
        'mnuPrintDebug
        '
        Me.mnuPrintDebug.Index = 1
        Me.mnuPrintDebug.Text = "Print Debug"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 2
        Me.MenuItem14.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 3
        Me.mnuAbout.Text = "About TORRATIA..."
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 358)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel3, Me.StatusBarPanel4, Me.StatusBarPanel2})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(366, 24)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 10
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Text = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 90
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Width = 90
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        Me.StatusBarPanel4.Text = "StatusBarPanel4"
        Me.StatusBarPanel4.Width = 90
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.MinWidth = 50
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Text = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 96
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Status:"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(222, 72)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(32, 16)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "....."
        Me.Button1.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 48)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "Search subfolders"
        Me.ToolTip1.SetToolTip(Me.CheckBox1, "This option will include subdirectories in query.")
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 339)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(366, 21)
        Me.ProgressBar1.TabIndex = 17
        Me.ProgressBar1.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(8, 48)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox2.TabIndex = 18
        Me.CheckBox2.Text = "Use recursive FTP Query"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(80, 120)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(184, 21)
        Me.ComboBox1.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 23)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Select profile:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form1
        '
        Me.AcceptButton = Me.command1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(366, 382)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.command2)
        Me.Controls.Add(Me.rtstatus)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.command5)
        Me.Controls.Add(Me.command1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(374, 416)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Redirect Server Checker"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

    End Sub

    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        SaveSetting("TORRATIA2", "Global", "Top", CStr(Me.Top))
        SaveSetting("TORRATIA2", "Global", "Left", CStr(Me.Left))
        SaveSetting("TORRATIA2", "Global", "Width", CStr(Me.Width))
        SaveSetting("TORRATIA2", "Global", "Height", CStr(Me.Height))
        writereg()

        If File.Exists(uccpath & "\~templist.txt") Then Kill(uccpath & "\~templist.txt")

        Dim splashwindow As New frmSplash
        splashwindow.goodbye()

    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Application.EnableVisualStyles()
        Dim frun As Object
        If frmSplash.automated Then
            utversion = frmSplash.automode
            frun = 1
        Else
            Dim regsec As Object
            regsec = GetSetting("TORRATIA2", "Global", "current", "")
            If regsec <> "" Then
                regsec = "TORRATIA2_" + regsec
            Else
                regsec = "TORRATIA2"
            End If
            ' The "current" setting names the active profile, whose settings live under
            ' "TORRATIA2_<name>"; with none, "TORRATIA2" is read. A missing mode defaults to 4, UT 2004.
            utversion = GetSetting(regsec, "Config", "mode", "4")
            frun = GetSetting("TORRATIA2", "Global", "frun", "0")
        End If

        apppath = Application.StartupPath
        Versionstr = "3.02"

        Dim stamp As Object
        ' Values outside 1 to 5 select no game version handler.
        Select Case utversion
            Case 1
                mnuUT1m_Click(Nothing, Nothing)
            Case 2
                mnuUT2k3m_Click(Nothing, Nothing)
            Case 3
                mnuU2XMPm_Click(Nothing, Nothing)
            Case 4
                mnuUT2k4_Click(Nothing, Nothing)
            Case 5
                mnuUT1UZ_Click(Nothing, Nothing)
        End Select
        If frmSplash.automated Then
            ' Only automated runs stamp the ready line with the time; otherwise stamp is Nothing
            ' and adds nothing.
            stamp = Now
        End If
        rtupd("TORRATIA version " + Versionstr + " ready.  " & stamp, True, True)

        Dim profiles As Object
        profiles = parse_profile()
        ComboBox1.Items.Clear()
        Dim w As Object
        For w = 0 To UBound(profiles)
            ComboBox1.Items.Add(profiles(w))
        Next

        If sufprofile = "" Then
            ComboBox1.SelectedIndex = 0
        Else
            ' IndexOf returns -1 for an unknown profile, which leaves no profile selected.
            ComboBox1.SelectedIndex = ComboBox1.Items.IndexOf(sufprofile)
        End If

        initgui = True
        ' Automated runs set frun to 1, so the first-run notice and flag are skipped.
        If frun = 0 And Not frmSplash.automated Then
            SaveSetting("TORRATIA2", "Global", "frun", "1")
            rtupd("This appears to be your first time running TORRATIA, click settings on", False, True)
            rtupd("the menu to configure TORRATIA.", False, True)
        End If

        If frmSplash.beta Then
            rtupd("This is a private beta release, do not distribute.", False, True)
        End If

        ' An unattended run always scans subfolders, compresses and copies missing files, then
        ' closes the form, which saves settings through the Closing handler.
        If frmSplash.automated Then
            Me.WindowState = FormWindowState.Minimized
            CheckBox1.Checked = True
            qtype = 3
            Check1.Checked = True
            copyfile = True
            Text2.Text = comppath
            torratia()
            If frmSplash.autoftp Then
                ftp()
            End If
            Me.Close()

        End If

    End Sub
End Class
