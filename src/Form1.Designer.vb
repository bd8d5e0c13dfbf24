<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileMenuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.WorkingTab = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CheckBoxShowSelected = New System.Windows.Forms.CheckBox()
        Me.ComboBoxGroupWOL = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStripGroupComboBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteSelectedGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonWolToGroup = New System.Windows.Forms.Button()
        Me.TextBoxSearch = New System.Windows.Forms.TextBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.IP2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MAC2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DNS2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LastSeen2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuGridView2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SendWOLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPageRun = New System.Windows.Forms.TabPage()
        Me.ButtonMegeAll = New System.Windows.Forms.Button()
        Me.ButtonArpNow = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.IP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MAC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DNS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LASTSEEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageOptions = New System.Windows.Forms.TabPage()
        Me.IPCollComboBox = New System.Windows.Forms.ComboBox()
        Me.CheckBoxBackground = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBoxRefreshTimer = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.License = New System.Windows.Forms.TabPage()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TimerRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStripTrayIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MainMenu.SuspendLayout()
        Me.WorkingTab.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ContextMenuStripGroupComboBox.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuGridView2.SuspendLayout()
        Me.TabPageRun.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOptions.SuspendLayout()
        Me.License.SuspendLayout()
        Me.ContextMenuStripTrayIcon.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(782, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuClose})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(37, 20)
        Me.FileMenu.Text = "&File"
        '
        'FileMenuClose
        '
        Me.FileMenuClose.Name = "FileMenuClose"
        Me.FileMenuClose.Size = New System.Drawing.Size(103, 22)
        Me.FileMenuClose.Text = "&Close"
        Me.FileMenuClose.ToolTipText = "Closes the Application"
        '
        'WorkingTab
        '
        Me.WorkingTab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WorkingTab.Controls.Add(Me.TabPage1)
        Me.WorkingTab.Controls.Add(Me.TabPageRun)
        Me.WorkingTab.Controls.Add(Me.TabPageOptions)
        Me.WorkingTab.Controls.Add(Me.License)
        Me.WorkingTab.Location = New System.Drawing.Point(0, 27)
        Me.WorkingTab.Name = "WorkingTab"
        Me.WorkingTab.SelectedIndex = 0
        Me.WorkingTab.ShowToolTips = True
        Me.WorkingTab.Size = New System.Drawing.Size(782, 507)
        Me.WorkingTab.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBoxShowSelected)
        Me.TabPage1.Controls.Add(Me.ComboBoxGroupWOL)
        Me.TabPage1.Controls.Add(Me.ButtonWolToGroup)
        Me.TabPage1.Controls.Add(Me.TextBoxSearch)
        Me.TabPage1.Controls.Add(Me.ButtonSave)
        Me.TabPage1.Controls.Add(Me.DataGridView2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(774, 481)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "All IPs / WoL"
        Me.TabPage1.ToolTipText = "Here you can send WoL Datagrams to hosts"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CheckBoxShowSelected
        '
        Me.CheckBoxShowSelected.AutoSize = True
        Me.CheckBoxShowSelected.Location = New System.Drawing.Point(643, 9)
        Me.CheckBoxShowSelected.Name = "CheckBoxShowSelected"
        Me.CheckBoxShowSelected.Size = New System.Drawing.Size(98, 17)
        Me.CheckBoxShowSelected.TabIndex = 5
        Me.CheckBoxShowSelected.Text = "Show Selected"
        Me.CheckBoxShowSelected.UseVisualStyleBackColor = True
        '
        'ComboBoxGroupWOL
        '
        Me.ComboBoxGroupWOL.ContextMenuStrip = Me.ContextMenuStripGroupComboBox
        Me.ComboBoxGroupWOL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGroupWOL.FormattingEnabled = True
        Me.ComboBoxGroupWOL.Location = New System.Drawing.Point(472, 7)
        Me.ComboBoxGroupWOL.Name = "ComboBoxGroupWOL"
        Me.ComboBoxGroupWOL.Size = New System.Drawing.Size(164, 21)
        Me.ComboBoxGroupWOL.TabIndex = 4
        '
        'ContextMenuStripGroupComboBox
        '
        Me.ContextMenuStripGroupComboBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteSelectedGroupToolStripMenuItem})
        Me.ContextMenuStripGroupComboBox.Name = "ContextMenuStripGroupComboBox"
        Me.ContextMenuStripGroupComboBox.Size = New System.Drawing.Size(191, 26)
        '
        'DeleteSelectedGroupToolStripMenuItem
        '
        Me.DeleteSelectedGroupToolStripMenuItem.Name = "DeleteSelectedGroupToolStripMenuItem"
        Me.DeleteSelectedGroupToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.DeleteSelectedGroupToolStripMenuItem.Text = "&Delete Selected Group"
        '
        'ButtonWolToGroup
        '
        Me.ButtonWolToGroup.Location = New System.Drawing.Point(337, 6)
        Me.ButtonWolToGroup.Name = "ButtonWolToGroup"
        Me.ButtonWolToGroup.Size = New System.Drawing.Size(129, 23)
        Me.ButtonWolToGroup.TabIndex = 3
        Me.ButtonWolToGroup.Text = "Send WoL to Group : "
        Me.ButtonWolToGroup.UseVisualStyleBackColor = True
        '
        'TextBoxSearch
        '
        Me.TextBoxSearch.Location = New System.Drawing.Point(86, 7)
        Me.TextBoxSearch.Name = "TextBoxSearch"
        Me.TextBoxSearch.Size = New System.Drawing.Size(245, 20)
        Me.TextBoxSearch.TabIndex = 2
        Me.TextBoxSearch.Tag = "Type here to search in the list"
        '
        'ButtonSave
        '
        Me.ButtonSave.AccessibleDescription = "Will Save all found MACs to the storage file."
        Me.ButtonSave.AccessibleName = "Save MACs"
        Me.ButtonSave.Location = New System.Drawing.Point(4, 5)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSave.TabIndex = 1
        Me.ButtonSave.Tag = "Saves the recorded MACs to harddisk"
        Me.ButtonSave.Text = "Save MACs"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IP2, Me.MAC2, Me.DNS2, Me.LastSeen2})
        Me.DataGridView2.ContextMenuStrip = Me.ContextMenuGridView2
        Me.DataGridView2.Location = New System.Drawing.Point(4, 34)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(762, 441)
        Me.DataGridView2.TabIndex = 0
        '
        'IP2
        '
        Me.IP2.HeaderText = "IP"
        Me.IP2.Name = "IP2"
        '
        'MAC2
        '
        Me.MAC2.HeaderText = "MAC"
        Me.MAC2.Name = "MAC2"
        '
        'DNS2
        '
        Me.DNS2.HeaderText = "DNS"
        Me.DNS2.Name = "DNS2"
        '
        'LastSeen2
        '
        Me.LastSeen2.HeaderText = "LastSeen"
        Me.LastSeen2.Name = "LastSeen2"
        '
        'ContextMenuGridView2
        '
        Me.ContextMenuGridView2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendWOLToolStripMenuItem, Me.DeleteRowToolStripMenuItem, Me.FormGroupToolStripMenuItem})
        Me.ContextMenuGridView2.Name = "ContextMenuGridView2"
        Me.ContextMenuGridView2.Size = New System.Drawing.Size(139, 70)
        '
        'SendWOLToolStripMenuItem
        '
        Me.SendWOLToolStripMenuItem.Name = "SendWOLToolStripMenuItem"
        Me.SendWOLToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.SendWOLToolStripMenuItem.Text = "&Send WOL"
        Me.SendWOLToolStripMenuItem.ToolTipText = "Sending WakeOnLAN Datagram to this MAC"
        '
        'DeleteRowToolStripMenuItem
        '
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        Me.DeleteRowToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.DeleteRowToolStripMenuItem.Text = "&Delete Row"
        Me.DeleteRowToolStripMenuItem.ToolTipText = "Delete the currently marked row"
        '
        'FormGroupToolStripMenuItem
        '
        Me.FormGroupToolStripMenuItem.Name = "FormGroupToolStripMenuItem"
        Me.FormGroupToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.FormGroupToolStripMenuItem.Text = "&Form Group"
        '
        'TabPageRun
        '
        Me.TabPageRun.Controls.Add(Me.ButtonMegeAll)
        Me.TabPageRun.Controls.Add(Me.ButtonArpNow)
        Me.TabPageRun.Controls.Add(Me.DataGridView1)
        Me.TabPageRun.Location = New System.Drawing.Point(4, 22)
        Me.TabPageRun.Name = "TabPageRun"
        Me.TabPageRun.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageRun.Size = New System.Drawing.Size(774, 481)
        Me.TabPageRun.TabIndex = 0
        Me.TabPageRun.Text = "Monitor / Scan"
        Me.TabPageRun.ToolTipText = "Here you can initiate an ARP-Scan or watch the ARP monitoring"
        Me.TabPageRun.UseVisualStyleBackColor = True
        '
        'ButtonMegeAll
        '
        Me.ButtonMegeAll.Location = New System.Drawing.Point(84, 3)
        Me.ButtonMegeAll.Name = "ButtonMegeAll"
        Me.ButtonMegeAll.Size = New System.Drawing.Size(106, 23)
        Me.ButtonMegeAll.TabIndex = 2
        Me.ButtonMegeAll.Tag = "Merges all IPs found here to the IPs on the All IPs TAB"
        Me.ButtonMegeAll.Text = "Merge to ALL IPs"
        Me.ButtonMegeAll.UseVisualStyleBackColor = True
        '
        'ButtonArpNow
        '
        Me.ButtonArpNow.Location = New System.Drawing.Point(3, 3)
        Me.ButtonArpNow.Name = "ButtonArpNow"
        Me.ButtonArpNow.Size = New System.Drawing.Size(75, 23)
        Me.ButtonArpNow.TabIndex = 1
        Me.ButtonArpNow.Tag = "Initiate an ARP-Scan"
        Me.ButtonArpNow.Text = "ARP Now"
        Me.ButtonArpNow.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IP, Me.MAC, Me.DNS, Me.LASTSEEN})
        Me.DataGridView1.Location = New System.Drawing.Point(3, 28)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.Size = New System.Drawing.Size(768, 447)
        Me.DataGridView1.TabIndex = 0
        '
        'IP
        '
        Me.IP.HeaderText = "IP"
        Me.IP.Name = "IP"
        Me.IP.ReadOnly = True
        '
        'MAC
        '
        Me.MAC.HeaderText = "MAC"
        Me.MAC.Name = "MAC"
        Me.MAC.ReadOnly = True
        '
        'DNS
        '
        Me.DNS.HeaderText = "DNS"
        Me.DNS.Name = "DNS"
        Me.DNS.ReadOnly = True
        '
        'LASTSEEN
        '
        Me.LASTSEEN.HeaderText = "LastSeen"
        Me.LASTSEEN.Name = "LASTSEEN"
        Me.LASTSEEN.ReadOnly = True
        '
        'TabPageOptions
        '
        Me.TabPageOptions.Controls.Add(Me.IPCollComboBox)
        Me.TabPageOptions.Controls.Add(Me.CheckBoxBackground)
        Me.TabPageOptions.Controls.Add(Me.Label5)
        Me.TabPageOptions.Controls.Add(Me.Label4)
        Me.TabPageOptions.Controls.Add(Me.CheckBoxRefreshTimer)
        Me.TabPageOptions.Controls.Add(Me.Button1)
        Me.TabPageOptions.Controls.Add(Me.TextBox2)
        Me.TabPageOptions.Controls.Add(Me.Label2)
        Me.TabPageOptions.Controls.Add(Me.TextBox1)
        Me.TabPageOptions.Controls.Add(Me.Label1)
        Me.TabPageOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOptions.Name = "TabPageOptions"
        Me.TabPageOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOptions.Size = New System.Drawing.Size(774, 481)
        Me.TabPageOptions.TabIndex = 1
        Me.TabPageOptions.Text = "Options"
        Me.TabPageOptions.ToolTipText = "Setting the Options"
        Me.TabPageOptions.UseVisualStyleBackColor = True
        '
        'IPCollComboBox
        '
        Me.IPCollComboBox.FormattingEnabled = True
        Me.IPCollComboBox.Location = New System.Drawing.Point(516, 11)
        Me.IPCollComboBox.Name = "IPCollComboBox"
        Me.IPCollComboBox.Size = New System.Drawing.Size(121, 21)
        Me.IPCollComboBox.TabIndex = 9
        '
        'CheckBoxBackground
        '
        Me.CheckBoxBackground.AutoSize = True
        Me.CheckBoxBackground.Location = New System.Drawing.Point(378, 15)
        Me.CheckBoxBackground.Name = "CheckBoxBackground"
        Me.CheckBoxBackground.Size = New System.Drawing.Size(142, 17)
        Me.CheckBoxBackground.TabIndex = 8
        Me.CheckBoxBackground.Tag = "If checked perform Background Monitoring for active MACs and merge to All IPs in t" & _
            "he given interval"
        Me.CheckBoxBackground.Text = "Background Check on : "
        Me.CheckBoxBackground.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(175, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "scans net a.b.c.d with d from X to Y"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "15 Mins or more"
        '
        'CheckBoxRefreshTimer
        '
        Me.CheckBoxRefreshTimer.AutoSize = True
        Me.CheckBoxRefreshTimer.Location = New System.Drawing.Point(267, 15)
        Me.CheckBoxRefreshTimer.Name = "CheckBoxRefreshTimer"
        Me.CheckBoxRefreshTimer.Size = New System.Drawing.Size(84, 17)
        Me.CheckBoxRefreshTimer.TabIndex = 5
        Me.CheckBoxRefreshTimer.Tag = "If checked, perform active ARP-Scans periodically, as given in the timer box"
        Me.CheckBoxRefreshTimer.Text = "Active Scan"
        Me.CheckBoxRefreshTimer.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(9, 105)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Tag = "Saves the configuration to the settings file"
        Me.Button1.Text = "SaveConfig"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(198, 54)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(151, 51)
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.Text = "192.168.0-1-10" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "127.0.0-1-255"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(158, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "IP Ranges in a.b.c-X-Y Notation"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(198, 13)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(62, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Tag = "Interval for active scanning or merging for background scanning. Not less than 15 " & _
            "minutes for active scanning."
        Me.TextBox1.Text = "15"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Refresh ARP Table in Minutes"
        '
        'License
        '
        Me.License.Controls.Add(Me.RichTextBox1)
        Me.License.Controls.Add(Me.Label3)
        Me.License.Location = New System.Drawing.Point(4, 22)
        Me.License.Name = "License"
        Me.License.Size = New System.Drawing.Size(774, 481)
        Me.License.TabIndex = 3
        Me.License.Text = "License"
        Me.License.ToolTipText = "Informations about the license (GPL 3.0)"
        Me.License.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 46)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(762, 432)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = "./GPLV3.txt not found"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(156, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(417, 18)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "This software is released under GPL V3 or any later version"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStripTrayIcon
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "WoL-ARP-Mon"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStripTrayIcon
        '
        Me.ContextMenuStripTrayIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.ContextMenuStripTrayIcon.Name = "ContextMenuStripTrayIcon"
        Me.ContextMenuStripTrayIcon.Size = New System.Drawing.Size(93, 26)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        Me.ExitToolStripMenuItem.ToolTipText = "Exit the Application"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 535)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(782, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(736, 17)
        Me.ToolStripStatusLabel1.Text = resources.GetString("ToolStripStatusLabel1.Text")
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 557)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.WorkingTab)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "Form1"
        Me.Text = "WOL-ARP-Mon v 2.0.1"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.WorkingTab.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ContextMenuStripGroupComboBox.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuGridView2.ResumeLayout(False)
        Me.TabPageRun.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOptions.ResumeLayout(False)
        Me.TabPageOptions.PerformLayout()
        Me.License.ResumeLayout(False)
        Me.License.PerformLayout()
        Me.ContextMenuStripTrayIcon.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WorkingTab As System.Windows.Forms.TabControl
    Friend WithEvents TabPageRun As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOptions As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents IP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MAC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DNS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LASTSEEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonArpNow As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonMegeAll As System.Windows.Forms.Button
    Friend WithEvents IP2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MAC2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DNS2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastSeen2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ContextMenuGridView2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SendWOLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents License As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBoxRefreshTimer As System.Windows.Forms.CheckBox
    Friend WithEvents TimerRefresh As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxBackground As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxSearch As System.Windows.Forms.TextBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStripTrayIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents IPCollComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FormGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBoxGroupWOL As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonWolToGroup As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStripGroupComboBox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteSelectedGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBoxShowSelected As System.Windows.Forms.CheckBox

End Class
