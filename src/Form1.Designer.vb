<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.gridRAW = New System.Windows.Forms.DataGridView()
        Me.PlayerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PlayerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CurrentHole = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VeryLatestShotNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ShotNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Area = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LatestXYZ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.txtSynd = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtShots = New System.Windows.Forms.TextBox()
        Me.LinkRefreshTee = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.chkAuto = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtRefreshRate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lnkProcess = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRound = New System.Windows.Forms.TextBox()
        Me.lblRemain = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkHolesOfInterest = New System.Windows.Forms.CheckedListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtFastMap = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtIgnore = New System.Windows.Forms.TextBox()
        Me.lnkKeepResorting = New System.Windows.Forms.LinkLabel()
        Me.gridPlayersOfInterest = New System.Windows.Forms.DataGridView()
        Me.Follow = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lnkSocket = New System.Windows.Forms.LinkLabel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lnkSelectAll = New System.Windows.Forms.LinkLabel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtIgnoreDist = New System.Windows.Forms.TextBox()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.chkOnlyHolesOfInterest = New System.Windows.Forms.CheckBox()
        CType(Me.gridRAW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPlayersOfInterest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridRAW
        '
        Me.gridRAW.AllowUserToAddRows = False
        Me.gridRAW.AllowUserToDeleteRows = False
        Me.gridRAW.AllowUserToResizeRows = False
        Me.gridRAW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridRAW.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridRAW.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PlayerID, Me.PlayerName, Me.CurrentHole, Me.VeryLatestShotNum, Me.ShotNum, Me.Area, Me.Time, Me.LatestXYZ})
        Me.gridRAW.Location = New System.Drawing.Point(493, 180)
        Me.gridRAW.Name = "gridRAW"
        Me.gridRAW.ReadOnly = True
        Me.gridRAW.RowHeadersVisible = False
        Me.gridRAW.Size = New System.Drawing.Size(507, 411)
        Me.gridRAW.TabIndex = 1
        '
        'PlayerID
        '
        Me.PlayerID.HeaderText = "PlayerID"
        Me.PlayerID.Name = "PlayerID"
        Me.PlayerID.ReadOnly = True
        Me.PlayerID.Width = 80
        '
        'PlayerName
        '
        Me.PlayerName.HeaderText = "PlayerName"
        Me.PlayerName.Name = "PlayerName"
        Me.PlayerName.ReadOnly = True
        Me.PlayerName.Width = 120
        '
        'CurrentHole
        '
        Me.CurrentHole.HeaderText = "CurrentHole"
        Me.CurrentHole.Name = "CurrentHole"
        Me.CurrentHole.ReadOnly = True
        Me.CurrentHole.Width = 80
        '
        'VeryLatestShotNum
        '
        Me.VeryLatestShotNum.HeaderText = "VeryLatestShotNum"
        Me.VeryLatestShotNum.Name = "VeryLatestShotNum"
        Me.VeryLatestShotNum.ReadOnly = True
        Me.VeryLatestShotNum.Width = 120
        '
        'ShotNum
        '
        Me.ShotNum.HeaderText = "ShotNum"
        Me.ShotNum.Name = "ShotNum"
        Me.ShotNum.ReadOnly = True
        Me.ShotNum.Width = 120
        '
        'Area
        '
        Me.Area.HeaderText = "Area"
        Me.Area.Name = "Area"
        Me.Area.ReadOnly = True
        '
        'Time
        '
        Me.Time.HeaderText = "Time"
        Me.Time.Name = "Time"
        Me.Time.ReadOnly = True
        '
        'LatestXYZ
        '
        Me.LatestXYZ.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LatestXYZ.HeaderText = "LatestXYZ"
        Me.LatestXYZ.Name = "LatestXYZ"
        Me.LatestXYZ.ReadOnly = True
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(15, 595)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Status"
        '
        'txtSynd
        '
        Me.txtSynd.Location = New System.Drawing.Point(657, 48)
        Me.txtSynd.Name = "txtSynd"
        Me.txtSynd.Size = New System.Drawing.Size(99, 20)
        Me.txtSynd.TabIndex = 3
        Me.txtSynd.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(508, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Syndicated Tee Times  Feed"
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Latest Shot Feed"
        Me.Label2.Visible = False
        '
        'txtShots
        '
        Me.txtShots.Location = New System.Drawing.Point(165, 113)
        Me.txtShots.Name = "txtShots"
        Me.txtShots.Size = New System.Drawing.Size(718, 20)
        Me.txtShots.TabIndex = 5
        Me.txtShots.Visible = False
        '
        'LinkRefreshTee
        '
        Me.LinkRefreshTee.AutoSize = True
        Me.LinkRefreshTee.Location = New System.Drawing.Point(766, 51)
        Me.LinkRefreshTee.Name = "LinkRefreshTee"
        Me.LinkRefreshTee.Size = New System.Drawing.Size(44, 13)
        Me.LinkRefreshTee.TabIndex = 7
        Me.LinkRefreshTee.TabStop = True
        Me.LinkRefreshTee.Text = "Refresh"
        Me.LinkRefreshTee.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(889, 116)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(44, 13)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Refresh"
        Me.LinkLabel1.Visible = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(234, 71)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel2.TabIndex = 9
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Extract Players"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(317, 71)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(91, 13)
        Me.LinkLabel3.TabIndex = 10
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Extract Groupings"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(414, 71)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(111, 13)
        Me.LinkLabel4.TabIndex = 11
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Extract Tee Locations"
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.Location = New System.Drawing.Point(531, 71)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(107, 13)
        Me.LinkLabel5.TabIndex = 12
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "Extract Pin Locations"
        '
        'chkAuto
        '
        Me.chkAuto.AutoSize = True
        Me.chkAuto.Location = New System.Drawing.Point(685, 144)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(118, 17)
        Me.chkAuto.TabIndex = 13
        Me.chkAuto.Text = "Auto Refresh Every"
        Me.chkAuto.UseVisualStyleBackColor = True
        Me.chkAuto.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'txtRefreshRate
        '
        Me.txtRefreshRate.Location = New System.Drawing.Point(809, 141)
        Me.txtRefreshRate.Name = "txtRefreshRate"
        Me.txtRefreshRate.Size = New System.Drawing.Size(39, 20)
        Me.txtRefreshRate.TabIndex = 14
        Me.txtRefreshRate.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(854, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "secs"
        Me.Label3.Visible = False
        '
        'lnkProcess
        '
        Me.lnkProcess.AutoSize = True
        Me.lnkProcess.Location = New System.Drawing.Point(939, 116)
        Me.lnkProcess.Name = "lnkProcess"
        Me.lnkProcess.Size = New System.Drawing.Size(45, 13)
        Me.lnkProcess.TabIndex = 16
        Me.lnkProcess.TabStop = True
        Me.lnkProcess.Text = "Process"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Round Number"
        '
        'txtRound
        '
        Me.txtRound.Location = New System.Drawing.Point(165, 68)
        Me.txtRound.Name = "txtRound"
        Me.txtRound.Size = New System.Drawing.Size(59, 20)
        Me.txtRound.TabIndex = 17
        '
        'lblRemain
        '
        Me.lblRemain.AutoSize = True
        Me.lblRemain.Location = New System.Drawing.Point(889, 144)
        Me.lblRemain.Name = "lblRemain"
        Me.lblRemain.Size = New System.Drawing.Size(52, 13)
        Me.lblRemain.TabIndex = 19
        Me.lblRemain.Text = "<remiain>"
        Me.lblRemain.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(51, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(929, 1)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Label5"
        '
        'chkHolesOfInterest
        '
        Me.chkHolesOfInterest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkHolesOfInterest.FormattingEnabled = True
        Me.chkHolesOfInterest.IntegralHeight = False
        Me.chkHolesOfInterest.Location = New System.Drawing.Point(324, 180)
        Me.chkHolesOfInterest.Name = "chkHolesOfInterest"
        Me.chkHolesOfInterest.Size = New System.Drawing.Size(84, 411)
        Me.chkHolesOfInterest.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 164)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Players of Interest"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(324, 164)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Holes of Interest"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(490, 164)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Data of Interest"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "FastMap Folder"
        '
        'txtFastMap
        '
        Me.txtFastMap.Location = New System.Drawing.Point(205, 6)
        Me.txtFastMap.Name = "txtFastMap"
        Me.txtFastMap.Size = New System.Drawing.Size(551, 20)
        Me.txtFastMap.TabIndex = 26
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(51, 34)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(929, 1)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Label10"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(414, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(67, 13)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Ignore Areas"
        '
        'txtIgnore
        '
        Me.txtIgnore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtIgnore.Location = New System.Drawing.Point(412, 180)
        Me.txtIgnore.Multiline = True
        Me.txtIgnore.Name = "txtIgnore"
        Me.txtIgnore.Size = New System.Drawing.Size(75, 345)
        Me.txtIgnore.TabIndex = 30
        '
        'lnkKeepResorting
        '
        Me.lnkKeepResorting.AutoSize = True
        Me.lnkKeepResorting.Location = New System.Drawing.Point(923, 594)
        Me.lnkKeepResorting.Name = "lnkKeepResorting"
        Me.lnkKeepResorting.Size = New System.Drawing.Size(80, 13)
        Me.lnkKeepResorting.TabIndex = 31
        Me.lnkKeepResorting.TabStop = True
        Me.lnkKeepResorting.Text = "Keep Resorting"
        Me.lnkKeepResorting.Visible = False
        '
        'gridPlayersOfInterest
        '
        Me.gridPlayersOfInterest.AllowUserToAddRows = False
        Me.gridPlayersOfInterest.AllowUserToDeleteRows = False
        Me.gridPlayersOfInterest.AllowUserToResizeRows = False
        Me.gridPlayersOfInterest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gridPlayersOfInterest.CausesValidation = False
        Me.gridPlayersOfInterest.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPlayersOfInterest.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Follow, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        Me.gridPlayersOfInterest.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.gridPlayersOfInterest.Location = New System.Drawing.Point(12, 180)
        Me.gridPlayersOfInterest.MultiSelect = False
        Me.gridPlayersOfInterest.Name = "gridPlayersOfInterest"
        Me.gridPlayersOfInterest.RowHeadersVisible = False
        Me.gridPlayersOfInterest.Size = New System.Drawing.Size(306, 411)
        Me.gridPlayersOfInterest.TabIndex = 32
        '
        'Follow
        '
        Me.Follow.FalseValue = ""
        Me.Follow.HeaderText = "Follow"
        Me.Follow.Name = "Follow"
        Me.Follow.ReadOnly = True
        Me.Follow.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Follow.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Follow.TrueValue = "True"
        Me.Follow.Width = 50
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "PlayerID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "FamilyName"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "GivenName"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 80
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.HeaderText = "Group"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'lnkSocket
        '
        Me.lnkSocket.AutoSize = True
        Me.lnkSocket.Location = New System.Drawing.Point(756, 11)
        Me.lnkSocket.Name = "lnkSocket"
        Me.lnkSocket.Size = New System.Drawing.Size(55, 13)
        Me.lnkSocket.TabIndex = 33
        Me.lnkSocket.TabStop = True
        Me.lnkSocket.Text = "TCP listen"
        Me.lnkSocket.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(892, 46)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(77, 41)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lnkSelectAll
        '
        Me.lnkSelectAll.AutoSize = True
        Me.lnkSelectAll.Location = New System.Drawing.Point(263, 164)
        Me.lnkSelectAll.Name = "lnkSelectAll"
        Me.lnkSelectAll.Size = New System.Drawing.Size(51, 13)
        Me.lnkSelectAll.TabIndex = 35
        Me.lnkSelectAll.TabStop = True
        Me.lnkSelectAll.Text = "Select All"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.Location = New System.Drawing.Point(414, 539)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 30)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "Ignore Under (ft)"
        '
        'txtIgnoreDist
        '
        Me.txtIgnoreDist.Location = New System.Drawing.Point(414, 571)
        Me.txtIgnoreDist.Name = "txtIgnoreDist"
        Me.txtIgnoreDist.Size = New System.Drawing.Size(73, 20)
        Me.txtIgnoreDist.TabIndex = 37
        '
        'LinkLabel6
        '
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.Location = New System.Drawing.Point(822, 11)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(63, 13)
        Me.LinkLabel6.TabIndex = 38
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "HTTP listen"
        Me.LinkLabel6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LinkLabel7
        '
        Me.LinkLabel7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Location = New System.Drawing.Point(238, 595)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(32, 13)
        Me.LinkLabel7.TabIndex = 39
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Text = "Save"
        '
        'chkOnlyHolesOfInterest
        '
        Me.chkOnlyHolesOfInterest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkOnlyHolesOfInterest.AutoSize = True
        Me.chkOnlyHolesOfInterest.Location = New System.Drawing.Point(493, 595)
        Me.chkOnlyHolesOfInterest.Name = "chkOnlyHolesOfInterest"
        Me.chkOnlyHolesOfInterest.Size = New System.Drawing.Size(156, 17)
        Me.chkOnlyHolesOfInterest.TabIndex = 53
        Me.chkOnlyHolesOfInterest.Text = "Load Only Holes Of Interest"
        Me.chkOnlyHolesOfInterest.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1011, 611)
        Me.Controls.Add(Me.chkOnlyHolesOfInterest)
        Me.Controls.Add(Me.LinkLabel7)
        Me.Controls.Add(Me.LinkLabel6)
        Me.Controls.Add(Me.txtIgnoreDist)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lnkSelectAll)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lnkSocket)
        Me.Controls.Add(Me.gridPlayersOfInterest)
        Me.Controls.Add(Me.lnkKeepResorting)
        Me.Controls.Add(Me.txtIgnore)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtFastMap)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkHolesOfInterest)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblRemain)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtRound)
        Me.Controls.Add(Me.lnkProcess)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtRefreshRate)
        Me.Controls.Add(Me.chkAuto)
        Me.Controls.Add(Me.LinkLabel5)
        Me.Controls.Add(Me.LinkLabel4)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.LinkRefreshTee)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtShots)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSynd)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.gridRAW)
        Me.Name = "Form1"
        Me.Text = "ShotLink SMT"
        CType(Me.gridRAW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPlayersOfInterest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gridRAW As DataGridView
    Friend WithEvents lblStatus As Label
    Friend WithEvents txtSynd As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtShots As TextBox
    Friend WithEvents LinkRefreshTee As LinkLabel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents LinkLabel3 As LinkLabel
    Friend WithEvents LinkLabel4 As LinkLabel
    Friend WithEvents LinkLabel5 As LinkLabel
    Friend WithEvents chkAuto As CheckBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents txtRefreshRate As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lnkProcess As LinkLabel
    Friend WithEvents Label4 As Label
    Friend WithEvents txtRound As TextBox
    Friend WithEvents lblRemain As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents chkHolesOfInterest As CheckedListBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtFastMap As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents txtIgnore As TextBox
    Friend WithEvents PlayerID As DataGridViewTextBoxColumn
    Friend WithEvents PlayerName As DataGridViewTextBoxColumn
    Friend WithEvents CurrentHole As DataGridViewTextBoxColumn
    Friend WithEvents VeryLatestShotNum As DataGridViewTextBoxColumn
    Friend WithEvents ShotNum As DataGridViewTextBoxColumn
    Friend WithEvents Area As DataGridViewTextBoxColumn
    Friend WithEvents Time As DataGridViewTextBoxColumn
    Friend WithEvents LatestXYZ As DataGridViewTextBoxColumn
    Friend WithEvents lnkKeepResorting As LinkLabel
    Friend WithEvents gridPlayersOfInterest As DataGridView
    Friend WithEvents lnkSocket As LinkLabel
    Friend WithEvents Button1 As Button
    Friend WithEvents lnkSelectAll As LinkLabel
    Friend WithEvents Label12 As Label
    Friend WithEvents txtIgnoreDist As TextBox
    Friend WithEvents LinkLabel6 As LinkLabel
    Friend WithEvents LinkLabel7 As LinkLabel
    Friend WithEvents Follow As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents chkOnlyHolesOfInterest As CheckBox
End Class
