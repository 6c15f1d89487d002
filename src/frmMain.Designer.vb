Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tab_Development = New System.Windows.Forms.TabPage()
        Me.cmdReqData = New System.Windows.Forms.Button()
        Me.cmdGenDev = New System.Windows.Forms.Button()
        Me.lstGetIDs = New System.Windows.Forms.ListBox()
        Me.lblDevLong = New System.Windows.Forms.Label()
        Me.lblTotalCount = New System.Windows.Forms.Label()
        Me.cboCreate = New System.Windows.Forms.ComboBox()
        Me.cmdSlewFwdStop = New System.Windows.Forms.Button()
        Me.txtSlewFwd = New System.Windows.Forms.TextBox()
        Me.cmdSlewFwd = New System.Windows.Forms.Button()
        Me.lblDevLat = New System.Windows.Forms.Label()
        Me.lblScanReturn = New System.Windows.Forms.Label()
        Me.txtScanRange = New System.Windows.Forms.TextBox()
        Me.cmdScan = New System.Windows.Forms.Button()
        Me.lblNFCount = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblFCount = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblLastScan = New System.Windows.Forms.Label()
        Me.cmdSlewUpStop = New System.Windows.Forms.Button()
        Me.txtSlewAlt = New System.Windows.Forms.TextBox()
        Me.cmdSlewAlt = New System.Windows.Forms.Button()
        Me.cmdDestroyAll = New System.Windows.Forms.Button()
        Me.lblGetBirds = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblRangePercent = New System.Windows.Forms.Label()
        Me.lblWithinRange = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdMoveDev = New System.Windows.Forms.Button()
        Me.cmdMove00 = New System.Windows.Forms.Button()
        Me.cmdCreateAll = New System.Windows.Forms.Button()
        Me.cmdDestroyID = New System.Windows.Forms.Button()
        Me.cmdSlewSideStop = New System.Windows.Forms.Button()
        Me.txtSlewSide = New System.Windows.Forms.TextBox()
        Me.txtHeading = New System.Windows.Forms.TextBox()
        Me.cmdSlewSide = New System.Windows.Forms.Button()
        Me.cmdSetHeading = New System.Windows.Forms.Button()
        Me.lblLookStart = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblLookCount = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtDevID = New System.Windows.Forms.TextBox()
        Me.cmdGetID = New System.Windows.Forms.Button()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.cmdSlewMode = New System.Windows.Forms.Button()
        Me.lblACHeading = New System.Windows.Forms.Label()
        Me.cmdSaveList = New System.Windows.Forms.Button()
        Me.chkLogToFile = New System.Windows.Forms.CheckBox()
        Me.cmdClearDebugList = New System.Windows.Forms.Button()
        Me.lstSeq = New System.Windows.Forms.ListBox()
        Me.tab_Setup = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.picBrowser = New System.Windows.Forms.PictureBox()
        Me.lblPathError = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkResetRadius = New System.Windows.Forms.CheckBox()
        Me.lblResetRadius = New System.Windows.Forms.Label()
        Me.HS_ResetRadius = New System.Windows.Forms.HScrollBar()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.lblRecycleDist = New System.Windows.Forms.Label()
        Me.lblCreateDist = New System.Windows.Forms.Label()
        Me.HS_RecycleDist = New System.Windows.Forms.HScrollBar()
        Me.HS_CreateDist = New System.Windows.Forms.HScrollBar()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkBirdsNight = New System.Windows.Forms.CheckBox()
        Me.lblHeadingScatter = New System.Windows.Forms.Label()
        Me.HS_HeadingScatter = New System.Windows.Forms.HScrollBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdResetSliders = New System.Windows.Forms.Button()
        Me.lblCountBias = New System.Windows.Forms.Label()
        Me.lblHScatter = New System.Windows.Forms.Label()
        Me.lblAltEnd = New System.Windows.Forms.Label()
        Me.HS_HScatter = New System.Windows.Forms.HScrollBar()
        Me.lblAltConst = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.lblAltStart = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.HS_CountBias = New System.Windows.Forms.HScrollBar()
        Me.HS_Count = New System.Windows.Forms.HScrollBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.HS_AltEnd = New System.Windows.Forms.HScrollBar()
        Me.lblVScatter = New System.Windows.Forms.Label()
        Me.HS_AltConst = New System.Windows.Forms.HScrollBar()
        Me.lblFrequency = New System.Windows.Forms.Label()
        Me.HS_AltStart = New System.Windows.Forms.HScrollBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.HS_VScatter = New System.Windows.Forms.HScrollBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.HS_Frequency = New System.Windows.Forms.HScrollBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtSimPath = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ConnectSimconnect = New System.Windows.Forms.Label()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tab_Log = New System.Windows.Forms.TabPage()
        Me.lblClick = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tmrSaveDelay = New System.Windows.Forms.Timer(Me.components)
        Me.tmrScanLarge = New System.Windows.Forms.Timer(Me.components)
        Me.tmrInject = New System.Windows.Forms.Timer(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tmrScanIDs = New System.Windows.Forms.Timer(Me.components)
        Me.tmrWaitForIDs = New System.Windows.Forms.Timer(Me.components)
        Me.tmrScrollChanged = New System.Windows.Forms.Timer(Me.components)
        Me.tmrExitSingle = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSunset = New System.Windows.Forms.Timer(Me.components)
        Me.tab_Development.SuspendLayout()
        Me.tab_Setup.SuspendLayout()
        CType(Me.picBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tab_Log.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tab_Development
        '
        Me.tab_Development.Controls.Add(Me.cmdReqData)
        Me.tab_Development.Controls.Add(Me.cmdGenDev)
        Me.tab_Development.Controls.Add(Me.lstGetIDs)
        Me.tab_Development.Controls.Add(Me.lblDevLong)
        Me.tab_Development.Controls.Add(Me.lblTotalCount)
        Me.tab_Development.Controls.Add(Me.cboCreate)
        Me.tab_Development.Controls.Add(Me.cmdSlewFwdStop)
        Me.tab_Development.Controls.Add(Me.txtSlewFwd)
        Me.tab_Development.Controls.Add(Me.cmdSlewFwd)
        Me.tab_Development.Controls.Add(Me.lblDevLat)
        Me.tab_Development.Controls.Add(Me.lblScanReturn)
        Me.tab_Development.Controls.Add(Me.txtScanRange)
        Me.tab_Development.Controls.Add(Me.cmdScan)
        Me.tab_Development.Controls.Add(Me.lblNFCount)
        Me.tab_Development.Controls.Add(Me.Label11)
        Me.tab_Development.Controls.Add(Me.lblFCount)
        Me.tab_Development.Controls.Add(Me.Label15)
        Me.tab_Development.Controls.Add(Me.lblLastScan)
        Me.tab_Development.Controls.Add(Me.cmdSlewUpStop)
        Me.tab_Development.Controls.Add(Me.txtSlewAlt)
        Me.tab_Development.Controls.Add(Me.cmdSlewAlt)
        Me.tab_Development.Controls.Add(Me.cmdDestroyAll)
        Me.tab_Development.Controls.Add(Me.lblGetBirds)
        Me.tab_Development.Controls.Add(Me.Label10)
        Me.tab_Development.Controls.Add(Me.lblRangePercent)
        Me.tab_Development.Controls.Add(Me.lblWithinRange)
        Me.tab_Development.Controls.Add(Me.Label9)
        Me.tab_Development.Controls.Add(Me.cmdMoveDev)
        Me.tab_Development.Controls.Add(Me.cmdMove00)
        Me.tab_Development.Controls.Add(Me.cmdCreateAll)
        Me.tab_Development.Controls.Add(Me.cmdDestroyID)
        Me.tab_Development.Controls.Add(Me.cmdSlewSideStop)
        Me.tab_Development.Controls.Add(Me.txtSlewSide)
        Me.tab_Development.Controls.Add(Me.txtHeading)
        Me.tab_Development.Controls.Add(Me.cmdSlewSide)
        Me.tab_Development.Controls.Add(Me.cmdSetHeading)
        Me.tab_Development.Controls.Add(Me.lblLookStart)
        Me.tab_Development.Controls.Add(Me.Label13)
        Me.tab_Development.Controls.Add(Me.lblLookCount)
        Me.tab_Development.Controls.Add(Me.Label17)
        Me.tab_Development.Controls.Add(Me.txtDevID)
        Me.tab_Development.Controls.Add(Me.cmdGetID)
        Me.tab_Development.Controls.Add(Me.cmdCreate)
        Me.tab_Development.Controls.Add(Me.cmdSlewMode)
        Me.tab_Development.Controls.Add(Me.lblACHeading)
        Me.tab_Development.Location = New System.Drawing.Point(4, 22)
        Me.tab_Development.Name = "tab_Development"
        Me.tab_Development.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Development.Size = New System.Drawing.Size(587, 449)
        Me.tab_Development.TabIndex = 2
        Me.tab_Development.Text = "Development"
        Me.tab_Development.UseVisualStyleBackColor = True
        '
        'cmdReqData
        '
        Me.cmdReqData.Location = New System.Drawing.Point(257, 94)
        Me.cmdReqData.Name = "cmdReqData"
        Me.cmdReqData.Size = New System.Drawing.Size(75, 21)
        Me.cmdReqData.TabIndex = 248
        Me.cmdReqData.Text = "Req Data"
        Me.cmdReqData.UseVisualStyleBackColor = True
        '
        'cmdGenDev
        '
        Me.cmdGenDev.Location = New System.Drawing.Point(493, 120)
        Me.cmdGenDev.Name = "cmdGenDev"
        Me.cmdGenDev.Size = New System.Drawing.Size(75, 23)
        Me.cmdGenDev.TabIndex = 247
        Me.cmdGenDev.Text = "Gen Dev"
        Me.cmdGenDev.UseVisualStyleBackColor = True
        '
        'lstGetIDs
        '
        Me.lstGetIDs.FormattingEnabled = True
        Me.lstGetIDs.Location = New System.Drawing.Point(237, 154)
        Me.lstGetIDs.Name = "lstGetIDs"
        Me.lstGetIDs.Size = New System.Drawing.Size(75, 186)
        Me.lstGetIDs.TabIndex = 246
        '
        'lblDevLong
        '
        Me.lblDevLong.AutoSize = True
        Me.lblDevLong.Location = New System.Drawing.Point(418, 154)
        Me.lblDevLong.Name = "lblDevLong"
        Me.lblDevLong.Size = New System.Drawing.Size(13, 13)
        Me.lblDevLong.TabIndex = 245
        Me.lblDevLong.Text = "0"
        '
        'lblTotalCount
        '
        Me.lblTotalCount.AutoSize = True
        Me.lblTotalCount.Location = New System.Drawing.Point(13, 58)
        Me.lblTotalCount.Name = "lblTotalCount"
        Me.lblTotalCount.Size = New System.Drawing.Size(77, 13)
        Me.lblTotalCount.TabIndex = 244
        Me.lblTotalCount.Text = "Total to Create"
        '
        'cboCreate
        '
        Me.cboCreate.FormattingEnabled = True
        Me.cboCreate.Location = New System.Drawing.Point(338, 7)
        Me.cboCreate.Name = "cboCreate"
        Me.cboCreate.Size = New System.Drawing.Size(135, 21)
        Me.cboCreate.TabIndex = 243
        '
        'cmdSlewFwdStop
        '
        Me.cmdSlewFwdStop.Location = New System.Drawing.Point(338, 253)
        Me.cmdSlewFwdStop.Name = "cmdSlewFwdStop"
        Me.cmdSlewFwdStop.Size = New System.Drawing.Size(74, 20)
        Me.cmdSlewFwdStop.TabIndex = 242
        Me.cmdSlewFwdStop.Text = "Zero"
        Me.cmdSlewFwdStop.UseVisualStyleBackColor = True
        '
        'txtSlewFwd
        '
        Me.txtSlewFwd.Location = New System.Drawing.Point(418, 254)
        Me.txtSlewFwd.Name = "txtSlewFwd"
        Me.txtSlewFwd.Size = New System.Drawing.Size(69, 20)
        Me.txtSlewFwd.TabIndex = 241
        Me.txtSlewFwd.Text = "300"
        '
        'cmdSlewFwd
        '
        Me.cmdSlewFwd.Location = New System.Drawing.Point(493, 253)
        Me.cmdSlewFwd.Name = "cmdSlewFwd"
        Me.cmdSlewFwd.Size = New System.Drawing.Size(74, 20)
        Me.cmdSlewFwd.TabIndex = 240
        Me.cmdSlewFwd.Text = "Slew Fwd"
        Me.cmdSlewFwd.UseVisualStyleBackColor = True
        '
        'lblDevLat
        '
        Me.lblDevLat.AutoSize = True
        Me.lblDevLat.Location = New System.Drawing.Point(335, 154)
        Me.lblDevLat.Name = "lblDevLat"
        Me.lblDevLat.Size = New System.Drawing.Size(13, 13)
        Me.lblDevLat.TabIndex = 239
        Me.lblDevLat.Text = "0"
        '
        'lblScanReturn
        '
        Me.lblScanReturn.AutoSize = True
        Me.lblScanReturn.Location = New System.Drawing.Point(439, 67)
        Me.lblScanReturn.Name = "lblScanReturn"
        Me.lblScanReturn.Size = New System.Drawing.Size(13, 13)
        Me.lblScanReturn.TabIndex = 238
        Me.lblScanReturn.Text = "0"
        '
        'txtScanRange
        '
        Me.txtScanRange.Location = New System.Drawing.Point(340, 64)
        Me.txtScanRange.Name = "txtScanRange"
        Me.txtScanRange.Size = New System.Drawing.Size(77, 20)
        Me.txtScanRange.TabIndex = 237
        Me.txtScanRange.Text = "2000"
        '
        'cmdScan
        '
        Me.cmdScan.Location = New System.Drawing.Point(257, 62)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(75, 22)
        Me.cmdScan.TabIndex = 236
        Me.cmdScan.Text = "Scan Range"
        Me.cmdScan.UseVisualStyleBackColor = True
        '
        'lblNFCount
        '
        Me.lblNFCount.AutoSize = True
        Me.lblNFCount.Location = New System.Drawing.Point(110, 6)
        Me.lblNFCount.Name = "lblNFCount"
        Me.lblNFCount.Size = New System.Drawing.Size(13, 13)
        Me.lblNFCount.TabIndex = 235
        Me.lblNFCount.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 13)
        Me.Label11.TabIndex = 234
        Me.Label11.Text = "Non Flock Count"
        '
        'lblFCount
        '
        Me.lblFCount.AutoSize = True
        Me.lblFCount.Location = New System.Drawing.Point(110, 28)
        Me.lblFCount.Name = "lblFCount"
        Me.lblFCount.Size = New System.Drawing.Size(13, 13)
        Me.lblFCount.TabIndex = 233
        Me.lblFCount.Text = "0"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 28)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 13)
        Me.Label15.TabIndex = 232
        Me.Label15.Text = "Flock Count"
        '
        'lblLastScan
        '
        Me.lblLastScan.AutoSize = True
        Me.lblLastScan.Location = New System.Drawing.Point(12, 137)
        Me.lblLastScan.Name = "lblLastScan"
        Me.lblLastScan.Size = New System.Drawing.Size(61, 13)
        Me.lblLastScan.TabIndex = 231
        Me.lblLastScan.Text = "Last Scan :"
        '
        'cmdSlewUpStop
        '
        Me.cmdSlewUpStop.Location = New System.Drawing.Point(338, 227)
        Me.cmdSlewUpStop.Name = "cmdSlewUpStop"
        Me.cmdSlewUpStop.Size = New System.Drawing.Size(74, 20)
        Me.cmdSlewUpStop.TabIndex = 230
        Me.cmdSlewUpStop.Text = "Zero"
        Me.cmdSlewUpStop.UseVisualStyleBackColor = True
        '
        'txtSlewAlt
        '
        Me.txtSlewAlt.Location = New System.Drawing.Point(418, 228)
        Me.txtSlewAlt.Name = "txtSlewAlt"
        Me.txtSlewAlt.Size = New System.Drawing.Size(69, 20)
        Me.txtSlewAlt.TabIndex = 229
        Me.txtSlewAlt.Text = "300"
        '
        'cmdSlewAlt
        '
        Me.cmdSlewAlt.Location = New System.Drawing.Point(493, 227)
        Me.cmdSlewAlt.Name = "cmdSlewAlt"
        Me.cmdSlewAlt.Size = New System.Drawing.Size(74, 20)
        Me.cmdSlewAlt.TabIndex = 228
        Me.cmdSlewAlt.Text = "Slew Up"
        Me.cmdSlewAlt.UseVisualStyleBackColor = True
        '
        'cmdDestroyAll
        '
        Me.cmdDestroyAll.Location = New System.Drawing.Point(12, 288)
        Me.cmdDestroyAll.Name = "cmdDestroyAll"
        Me.cmdDestroyAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdDestroyAll.TabIndex = 226
        Me.cmdDestroyAll.Text = "Destroy All"
        Me.cmdDestroyAll.UseVisualStyleBackColor = True
        '
        'lblGetBirds
        '
        Me.lblGetBirds.AutoSize = True
        Me.lblGetBirds.Location = New System.Drawing.Point(110, 198)
        Me.lblGetBirds.Name = "lblGetBirds"
        Me.lblGetBirds.Size = New System.Drawing.Size(13, 13)
        Me.lblGetBirds.TabIndex = 225
        Me.lblGetBirds.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 198)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 13)
        Me.Label10.TabIndex = 224
        Me.Label10.Text = "Retreival"
        '
        'lblRangePercent
        '
        Me.lblRangePercent.AutoSize = True
        Me.lblRangePercent.Location = New System.Drawing.Point(110, 175)
        Me.lblRangePercent.Name = "lblRangePercent"
        Me.lblRangePercent.Size = New System.Drawing.Size(13, 13)
        Me.lblRangePercent.TabIndex = 223
        Me.lblRangePercent.Text = "0"
        '
        'lblWithinRange
        '
        Me.lblWithinRange.AutoSize = True
        Me.lblWithinRange.Location = New System.Drawing.Point(110, 159)
        Me.lblWithinRange.Name = "lblWithinRange"
        Me.lblWithinRange.Size = New System.Drawing.Size(13, 13)
        Me.lblWithinRange.TabIndex = 222
        Me.lblWithinRange.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 159)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 221
        Me.Label9.Text = "In Range"
        '
        'cmdMoveDev
        '
        Me.cmdMoveDev.Location = New System.Drawing.Point(493, 149)
        Me.cmdMoveDev.Name = "cmdMoveDev"
        Me.cmdMoveDev.Size = New System.Drawing.Size(75, 23)
        Me.cmdMoveDev.TabIndex = 220
        Me.cmdMoveDev.Text = "Move Dev"
        Me.cmdMoveDev.UseVisualStyleBackColor = True
        '
        'cmdMove00
        '
        Me.cmdMove00.Location = New System.Drawing.Point(13, 259)
        Me.cmdMove00.Name = "cmdMove00"
        Me.cmdMove00.Size = New System.Drawing.Size(75, 23)
        Me.cmdMove00.TabIndex = 219
        Me.cmdMove00.Text = "Move to 00"
        Me.cmdMove00.UseVisualStyleBackColor = True
        '
        'cmdCreateAll
        '
        Me.cmdCreateAll.Location = New System.Drawing.Point(13, 231)
        Me.cmdCreateAll.Name = "cmdCreateAll"
        Me.cmdCreateAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdCreateAll.TabIndex = 218
        Me.cmdCreateAll.Text = "Create All"
        Me.cmdCreateAll.UseVisualStyleBackColor = True
        '
        'cmdDestroyID
        '
        Me.cmdDestroyID.Location = New System.Drawing.Point(492, 36)
        Me.cmdDestroyID.Name = "cmdDestroyID"
        Me.cmdDestroyID.Size = New System.Drawing.Size(75, 23)
        Me.cmdDestroyID.TabIndex = 217
        Me.cmdDestroyID.Text = "Destroy"
        Me.cmdDestroyID.UseVisualStyleBackColor = True
        '
        'cmdSlewSideStop
        '
        Me.cmdSlewSideStop.Location = New System.Drawing.Point(338, 198)
        Me.cmdSlewSideStop.Name = "cmdSlewSideStop"
        Me.cmdSlewSideStop.Size = New System.Drawing.Size(74, 20)
        Me.cmdSlewSideStop.TabIndex = 216
        Me.cmdSlewSideStop.Text = "Zero"
        Me.cmdSlewSideStop.UseVisualStyleBackColor = True
        '
        'txtSlewSide
        '
        Me.txtSlewSide.Location = New System.Drawing.Point(418, 199)
        Me.txtSlewSide.Name = "txtSlewSide"
        Me.txtSlewSide.Size = New System.Drawing.Size(69, 20)
        Me.txtSlewSide.TabIndex = 215
        Me.txtSlewSide.Text = "300"
        '
        'txtHeading
        '
        Me.txtHeading.Location = New System.Drawing.Point(418, 174)
        Me.txtHeading.Name = "txtHeading"
        Me.txtHeading.Size = New System.Drawing.Size(69, 20)
        Me.txtHeading.TabIndex = 214
        '
        'cmdSlewSide
        '
        Me.cmdSlewSide.Location = New System.Drawing.Point(493, 198)
        Me.cmdSlewSide.Name = "cmdSlewSide"
        Me.cmdSlewSide.Size = New System.Drawing.Size(74, 20)
        Me.cmdSlewSide.TabIndex = 212
        Me.cmdSlewSide.Text = "Slew Side"
        Me.cmdSlewSide.UseVisualStyleBackColor = True
        '
        'cmdSetHeading
        '
        Me.cmdSetHeading.Location = New System.Drawing.Point(493, 174)
        Me.cmdSetHeading.Name = "cmdSetHeading"
        Me.cmdSetHeading.Size = New System.Drawing.Size(74, 20)
        Me.cmdSetHeading.TabIndex = 211
        Me.cmdSetHeading.Text = "Heading"
        Me.cmdSetHeading.UseVisualStyleBackColor = True
        '
        'lblLookStart
        '
        Me.lblLookStart.AutoSize = True
        Me.lblLookStart.Location = New System.Drawing.Point(110, 93)
        Me.lblLookStart.Name = "lblLookStart"
        Me.lblLookStart.Size = New System.Drawing.Size(13, 13)
        Me.lblLookStart.TabIndex = 210
        Me.lblLookStart.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 93)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 13)
        Me.Label13.TabIndex = 209
        Me.Label13.Text = "LookupStart"
        '
        'lblLookCount
        '
        Me.lblLookCount.AutoSize = True
        Me.lblLookCount.Location = New System.Drawing.Point(110, 115)
        Me.lblLookCount.Name = "lblLookCount"
        Me.lblLookCount.Size = New System.Drawing.Size(13, 13)
        Me.lblLookCount.TabIndex = 208
        Me.lblLookCount.Text = "0"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 115)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(74, 13)
        Me.Label17.TabIndex = 207
        Me.Label17.Text = "Lookup Count"
        '
        'txtDevID
        '
        Me.txtDevID.Location = New System.Drawing.Point(340, 36)
        Me.txtDevID.Name = "txtDevID"
        Me.txtDevID.Size = New System.Drawing.Size(133, 20)
        Me.txtDevID.TabIndex = 205
        '
        'cmdGetID
        '
        Me.cmdGetID.Location = New System.Drawing.Point(257, 34)
        Me.cmdGetID.Name = "cmdGetID"
        Me.cmdGetID.Size = New System.Drawing.Size(75, 22)
        Me.cmdGetID.TabIndex = 202
        Me.cmdGetID.Text = "Request ID"
        Me.cmdGetID.UseVisualStyleBackColor = True
        '
        'cmdCreate
        '
        Me.cmdCreate.Location = New System.Drawing.Point(257, 6)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(75, 22)
        Me.cmdCreate.TabIndex = 200
        Me.cmdCreate.Text = "Create"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'cmdSlewMode
        '
        Me.cmdSlewMode.Location = New System.Drawing.Point(493, 94)
        Me.cmdSlewMode.Name = "cmdSlewMode"
        Me.cmdSlewMode.Size = New System.Drawing.Size(75, 23)
        Me.cmdSlewMode.TabIndex = 199
        Me.cmdSlewMode.Text = "Slew Mode"
        Me.cmdSlewMode.UseVisualStyleBackColor = True
        '
        'lblACHeading
        '
        Me.lblACHeading.AutoSize = True
        Me.lblACHeading.Location = New System.Drawing.Point(335, 177)
        Me.lblACHeading.Name = "lblACHeading"
        Me.lblACHeading.Size = New System.Drawing.Size(13, 13)
        Me.lblACHeading.TabIndex = 130
        Me.lblACHeading.Text = "0"
        '
        'cmdSaveList
        '
        Me.cmdSaveList.Location = New System.Drawing.Point(408, 371)
        Me.cmdSaveList.Name = "cmdSaveList"
        Me.cmdSaveList.Size = New System.Drawing.Size(101, 24)
        Me.cmdSaveList.TabIndex = 107
        Me.cmdSaveList.Text = "Save Current List"
        Me.cmdSaveList.UseVisualStyleBackColor = True
        '
        'chkLogToFile
        '
        Me.chkLogToFile.Location = New System.Drawing.Point(12, 371)
        Me.chkLogToFile.Name = "chkLogToFile"
        Me.chkLogToFile.Size = New System.Drawing.Size(118, 21)
        Me.chkLogToFile.TabIndex = 93
        Me.chkLogToFile.Text = "Log Events to File"
        Me.chkLogToFile.UseVisualStyleBackColor = True
        '
        'cmdClearDebugList
        '
        Me.cmdClearDebugList.Location = New System.Drawing.Point(537, 371)
        Me.cmdClearDebugList.Name = "cmdClearDebugList"
        Me.cmdClearDebugList.Size = New System.Drawing.Size(42, 24)
        Me.cmdClearDebugList.TabIndex = 86
        Me.cmdClearDebugList.Text = "Clear"
        Me.cmdClearDebugList.UseVisualStyleBackColor = True
        '
        'lstSeq
        '
        Me.lstSeq.Font = New System.Drawing.Font("Courier New", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSeq.FormattingEnabled = True
        Me.lstSeq.ItemHeight = 12
        Me.lstSeq.Location = New System.Drawing.Point(4, 3)
        Me.lstSeq.Name = "lstSeq"
        Me.lstSeq.Size = New System.Drawing.Size(575, 364)
        Me.lstSeq.TabIndex = 85
        '
        'tab_Setup
        '
        Me.tab_Setup.Controls.Add(Me.Label24)
        Me.tab_Setup.Controls.Add(Me.Label7)
        Me.tab_Setup.Controls.Add(Me.Label23)
        Me.tab_Setup.Controls.Add(Me.picBrowser)
        Me.tab_Setup.Controls.Add(Me.lblPathError)
        Me.tab_Setup.Controls.Add(Me.GroupBox8)
        Me.tab_Setup.Controls.Add(Me.txtSimPath)
        Me.tab_Setup.Controls.Add(Me.Label22)
        Me.tab_Setup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_Setup.Location = New System.Drawing.Point(4, 22)
        Me.tab_Setup.Name = "tab_Setup"
        Me.tab_Setup.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Setup.Size = New System.Drawing.Size(587, 449)
        Me.tab_Setup.TabIndex = 0
        Me.tab_Setup.Text = "XBird Setup"
        Me.tab_Setup.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(228, 39)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(343, 16)
        Me.Label24.TabIndex = 115
        Me.Label24.Text = "Usually C:\Program Files (x86)\Lockheed Martin\Prepar3D v(version #)"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(234, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(331, 25)
        Me.Label7.TabIndex = 116
        Me.Label7.Text = "C:\Program Files (x86)\Microsoft Games\Microsoft Flight Simulator X"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(106, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 15)
        Me.Label23.TabIndex = 114
        Me.Label23.Text = "Browse"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picBrowser
        '
        Me.picBrowser.Image = CType(resources.GetObject("picBrowser.Image"), System.Drawing.Image)
        Me.picBrowser.InitialImage = Nothing
        Me.picBrowser.Location = New System.Drawing.Point(158, 0)
        Me.picBrowser.Name = "picBrowser"
        Me.picBrowser.Size = New System.Drawing.Size(58, 38)
        Me.picBrowser.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBrowser.TabIndex = 114
        Me.picBrowser.TabStop = False
        '
        'lblPathError
        '
        Me.lblPathError.BackColor = System.Drawing.Color.Red
        Me.lblPathError.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPathError.Location = New System.Drawing.Point(15, 55)
        Me.lblPathError.Name = "lblPathError"
        Me.lblPathError.Size = New System.Drawing.Size(201, 27)
        Me.lblPathError.TabIndex = 110
        Me.lblPathError.Text = "CHECK PATH !"
        Me.lblPathError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPathError.Visible = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkResetRadius)
        Me.GroupBox8.Controls.Add(Me.lblResetRadius)
        Me.GroupBox8.Controls.Add(Me.HS_ResetRadius)
        Me.GroupBox8.Controls.Add(Me.Label14)
        Me.GroupBox8.Controls.Add(Me.cmdSaveSettings)
        Me.GroupBox8.Controls.Add(Me.lblRecycleDist)
        Me.GroupBox8.Controls.Add(Me.lblCreateDist)
        Me.GroupBox8.Controls.Add(Me.HS_RecycleDist)
        Me.GroupBox8.Controls.Add(Me.HS_CreateDist)
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Controls.Add(Me.Label18)
        Me.GroupBox8.Controls.Add(Me.chkBirdsNight)
        Me.GroupBox8.Controls.Add(Me.lblHeadingScatter)
        Me.GroupBox8.Controls.Add(Me.HS_HeadingScatter)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.cmdResetSliders)
        Me.GroupBox8.Controls.Add(Me.lblCountBias)
        Me.GroupBox8.Controls.Add(Me.lblHScatter)
        Me.GroupBox8.Controls.Add(Me.lblAltEnd)
        Me.GroupBox8.Controls.Add(Me.HS_HScatter)
        Me.GroupBox8.Controls.Add(Me.lblAltConst)
        Me.GroupBox8.Controls.Add(Me.Label71)
        Me.GroupBox8.Controls.Add(Me.lblAltStart)
        Me.GroupBox8.Controls.Add(Me.lblCount)
        Me.GroupBox8.Controls.Add(Me.HS_CountBias)
        Me.GroupBox8.Controls.Add(Me.HS_Count)
        Me.GroupBox8.Controls.Add(Me.Label5)
        Me.GroupBox8.Controls.Add(Me.Label37)
        Me.GroupBox8.Controls.Add(Me.HS_AltEnd)
        Me.GroupBox8.Controls.Add(Me.lblVScatter)
        Me.GroupBox8.Controls.Add(Me.HS_AltConst)
        Me.GroupBox8.Controls.Add(Me.lblFrequency)
        Me.GroupBox8.Controls.Add(Me.HS_AltStart)
        Me.GroupBox8.Controls.Add(Me.Label4)
        Me.GroupBox8.Controls.Add(Me.HS_VScatter)
        Me.GroupBox8.Controls.Add(Me.Label3)
        Me.GroupBox8.Controls.Add(Me.HS_Frequency)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.Label2)
        Me.GroupBox8.Controls.Add(Me.Label25)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox8.Location = New System.Drawing.Point(9, 99)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(570, 345)
        Me.GroupBox8.TabIndex = 95
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Bird Autogen Parameters"
        '
        'chkResetRadius
        '
        Me.chkResetRadius.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResetRadius.Location = New System.Drawing.Point(292, 297)
        Me.chkResetRadius.Name = "chkResetRadius"
        Me.chkResetRadius.Size = New System.Drawing.Size(15, 19)
        Me.chkResetRadius.TabIndex = 240
        Me.chkResetRadius.UseVisualStyleBackColor = True
        '
        'lblResetRadius
        '
        Me.lblResetRadius.AutoSize = True
        Me.lblResetRadius.Location = New System.Drawing.Point(525, 297)
        Me.lblResetRadius.Name = "lblResetRadius"
        Me.lblResetRadius.Size = New System.Drawing.Size(13, 13)
        Me.lblResetRadius.TabIndex = 239
        Me.lblResetRadius.Text = "5"
        '
        'HS_ResetRadius
        '
        Me.HS_ResetRadius.LargeChange = 1
        Me.HS_ResetRadius.Location = New System.Drawing.Point(323, 297)
        Me.HS_ResetRadius.Maximum = 10
        Me.HS_ResetRadius.Minimum = 3
        Me.HS_ResetRadius.Name = "HS_ResetRadius"
        Me.HS_ResetRadius.Size = New System.Drawing.Size(184, 16)
        Me.HS_ResetRadius.TabIndex = 238
        Me.HS_ResetRadius.Value = 5
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 297)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(258, 16)
        Me.Label14.TabIndex = 237
        Me.Label14.Text = "Reset Recycle Radius after N failed creations"
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.Location = New System.Drawing.Point(11, 19)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.Size = New System.Drawing.Size(99, 20)
        Me.cmdSaveSettings.TabIndex = 236
        Me.cmdSaveSettings.Text = "Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = True
        '
        'lblRecycleDist
        '
        Me.lblRecycleDist.AutoSize = True
        Me.lblRecycleDist.Location = New System.Drawing.Point(525, 274)
        Me.lblRecycleDist.Name = "lblRecycleDist"
        Me.lblRecycleDist.Size = New System.Drawing.Size(31, 13)
        Me.lblRecycleDist.TabIndex = 235
        Me.lblRecycleDist.Text = "4000"
        '
        'lblCreateDist
        '
        Me.lblCreateDist.AutoSize = True
        Me.lblCreateDist.Location = New System.Drawing.Point(525, 251)
        Me.lblCreateDist.Name = "lblCreateDist"
        Me.lblCreateDist.Size = New System.Drawing.Size(31, 13)
        Me.lblCreateDist.TabIndex = 234
        Me.lblCreateDist.Text = "1200"
        '
        'HS_RecycleDist
        '
        Me.HS_RecycleDist.LargeChange = 100
        Me.HS_RecycleDist.Location = New System.Drawing.Point(323, 274)
        Me.HS_RecycleDist.Maximum = 8000
        Me.HS_RecycleDist.Minimum = 1000
        Me.HS_RecycleDist.Name = "HS_RecycleDist"
        Me.HS_RecycleDist.Size = New System.Drawing.Size(184, 16)
        Me.HS_RecycleDist.SmallChange = 100
        Me.HS_RecycleDist.TabIndex = 233
        Me.HS_RecycleDist.Value = 4000
        '
        'HS_CreateDist
        '
        Me.HS_CreateDist.LargeChange = 100
        Me.HS_CreateDist.Location = New System.Drawing.Point(323, 251)
        Me.HS_CreateDist.Maximum = 2000
        Me.HS_CreateDist.Minimum = 300
        Me.HS_CreateDist.Name = "HS_CreateDist"
        Me.HS_CreateDist.Size = New System.Drawing.Size(184, 16)
        Me.HS_CreateDist.SmallChange = 100
        Me.HS_CreateDist.TabIndex = 232
        Me.HS_CreateDist.Value = 1200
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 274)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(185, 16)
        Me.Label16.TabIndex = 231
        Me.Label16.Text = "Recycle Radius ( m )"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 251)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(175, 16)
        Me.Label18.TabIndex = 230
        Me.Label18.Text = "Creation Distance in front ( m )"
        '
        'chkBirdsNight
        '
        Me.chkBirdsNight.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBirdsNight.Location = New System.Drawing.Point(8, 320)
        Me.chkBirdsNight.Name = "chkBirdsNight"
        Me.chkBirdsNight.Size = New System.Drawing.Size(299, 20)
        Me.chkBirdsNight.TabIndex = 221
        Me.chkBirdsNight.Text = "Birds at night ?"
        Me.chkBirdsNight.UseVisualStyleBackColor = True
        '
        'lblHeadingScatter
        '
        Me.lblHeadingScatter.AutoSize = True
        Me.lblHeadingScatter.Location = New System.Drawing.Point(525, 160)
        Me.lblHeadingScatter.Name = "lblHeadingScatter"
        Me.lblHeadingScatter.Size = New System.Drawing.Size(19, 13)
        Me.lblHeadingScatter.TabIndex = 220
        Me.lblHeadingScatter.Text = "90"
        '
        'HS_HeadingScatter
        '
        Me.HS_HeadingScatter.LargeChange = 1
        Me.HS_HeadingScatter.Location = New System.Drawing.Point(323, 160)
        Me.HS_HeadingScatter.Maximum = 90
        Me.HS_HeadingScatter.Minimum = 10
        Me.HS_HeadingScatter.Name = "HS_HeadingScatter"
        Me.HS_HeadingScatter.Size = New System.Drawing.Size(184, 16)
        Me.HS_HeadingScatter.TabIndex = 219
        Me.HS_HeadingScatter.Value = 90
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(174, 15)
        Me.Label8.TabIndex = 218
        Me.Label8.Text = "Heading Scatter ( +/- degrees )"
        '
        'cmdResetSliders
        '
        Me.cmdResetSliders.Location = New System.Drawing.Point(366, 19)
        Me.cmdResetSliders.Name = "cmdResetSliders"
        Me.cmdResetSliders.Size = New System.Drawing.Size(99, 20)
        Me.cmdResetSliders.TabIndex = 217
        Me.cmdResetSliders.Text = "Reset to Default"
        Me.cmdResetSliders.UseVisualStyleBackColor = True
        '
        'lblCountBias
        '
        Me.lblCountBias.AutoSize = True
        Me.lblCountBias.Location = New System.Drawing.Point(525, 92)
        Me.lblCountBias.Name = "lblCountBias"
        Me.lblCountBias.Size = New System.Drawing.Size(13, 13)
        Me.lblCountBias.TabIndex = 127
        Me.lblCountBias.Text = "0"
        '
        'lblHScatter
        '
        Me.lblHScatter.AutoSize = True
        Me.lblHScatter.Location = New System.Drawing.Point(525, 115)
        Me.lblHScatter.Name = "lblHScatter"
        Me.lblHScatter.Size = New System.Drawing.Size(25, 13)
        Me.lblHScatter.TabIndex = 115
        Me.lblHScatter.Text = "400"
        '
        'lblAltEnd
        '
        Me.lblAltEnd.AutoSize = True
        Me.lblAltEnd.Location = New System.Drawing.Point(525, 228)
        Me.lblAltEnd.Name = "lblAltEnd"
        Me.lblAltEnd.Size = New System.Drawing.Size(37, 13)
        Me.lblAltEnd.TabIndex = 126
        Me.lblAltEnd.Text = "12000"
        '
        'HS_HScatter
        '
        Me.HS_HScatter.Location = New System.Drawing.Point(323, 115)
        Me.HS_HScatter.Maximum = 1000
        Me.HS_HScatter.Name = "HS_HScatter"
        Me.HS_HScatter.Size = New System.Drawing.Size(184, 16)
        Me.HS_HScatter.SmallChange = 10
        Me.HS_HScatter.TabIndex = 114
        Me.HS_HScatter.Value = 400
        '
        'lblAltConst
        '
        Me.lblAltConst.AutoSize = True
        Me.lblAltConst.Location = New System.Drawing.Point(525, 205)
        Me.lblAltConst.Name = "lblAltConst"
        Me.lblAltConst.Size = New System.Drawing.Size(31, 13)
        Me.lblAltConst.TabIndex = 125
        Me.lblAltConst.Text = "8000"
        '
        'Label71
        '
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(8, 115)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(146, 16)
        Me.Label71.TabIndex = 113
        Me.Label71.Text = "Horizontal Scatter ( m )"
        '
        'lblAltStart
        '
        Me.lblAltStart.AutoSize = True
        Me.lblAltStart.Location = New System.Drawing.Point(525, 182)
        Me.lblAltStart.Name = "lblAltStart"
        Me.lblAltStart.Size = New System.Drawing.Size(13, 13)
        Me.lblAltStart.TabIndex = 124
        Me.lblAltStart.Text = "0"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(525, 69)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(19, 13)
        Me.lblCount.TabIndex = 112
        Me.lblCount.Text = "12"
        '
        'HS_CountBias
        '
        Me.HS_CountBias.LargeChange = 1
        Me.HS_CountBias.Location = New System.Drawing.Point(323, 92)
        Me.HS_CountBias.Maximum = 5
        Me.HS_CountBias.Minimum = -5
        Me.HS_CountBias.Name = "HS_CountBias"
        Me.HS_CountBias.Size = New System.Drawing.Size(184, 16)
        Me.HS_CountBias.TabIndex = 123
        Me.HS_CountBias.Value = -1
        '
        'HS_Count
        '
        Me.HS_Count.LargeChange = 1
        Me.HS_Count.Location = New System.Drawing.Point(324, 69)
        Me.HS_Count.Maximum = 15
        Me.HS_Count.Name = "HS_Count"
        Me.HS_Count.Size = New System.Drawing.Size(184, 16)
        Me.HS_Count.TabIndex = 111
        Me.HS_Count.Value = 12
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(210, 16)
        Me.Label5.TabIndex = 122
        Me.Label5.Text = "Bias : More Flocks  -  More Singles"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(8, 69)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(211, 16)
        Me.Label37.TabIndex = 110
        Me.Label37.Text = "Maximum Bird Count per creation"
        '
        'HS_AltEnd
        '
        Me.HS_AltEnd.LargeChange = 100
        Me.HS_AltEnd.Location = New System.Drawing.Point(323, 228)
        Me.HS_AltEnd.Maximum = 30000
        Me.HS_AltEnd.Name = "HS_AltEnd"
        Me.HS_AltEnd.Size = New System.Drawing.Size(184, 16)
        Me.HS_AltEnd.SmallChange = 100
        Me.HS_AltEnd.TabIndex = 121
        Me.HS_AltEnd.Value = 12000
        '
        'lblVScatter
        '
        Me.lblVScatter.AutoSize = True
        Me.lblVScatter.Location = New System.Drawing.Point(525, 138)
        Me.lblVScatter.Name = "lblVScatter"
        Me.lblVScatter.Size = New System.Drawing.Size(25, 13)
        Me.lblVScatter.TabIndex = 108
        Me.lblVScatter.Text = "300"
        '
        'HS_AltConst
        '
        Me.HS_AltConst.LargeChange = 100
        Me.HS_AltConst.Location = New System.Drawing.Point(323, 205)
        Me.HS_AltConst.Maximum = 30000
        Me.HS_AltConst.Name = "HS_AltConst"
        Me.HS_AltConst.Size = New System.Drawing.Size(184, 16)
        Me.HS_AltConst.SmallChange = 100
        Me.HS_AltConst.TabIndex = 120
        Me.HS_AltConst.Value = 8000
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(525, 46)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(19, 13)
        Me.lblFrequency.TabIndex = 107
        Me.lblFrequency.Text = "10"
        '
        'HS_AltStart
        '
        Me.HS_AltStart.Location = New System.Drawing.Point(323, 182)
        Me.HS_AltStart.Maximum = 3000
        Me.HS_AltStart.Name = "HS_AltStart"
        Me.HS_AltStart.Size = New System.Drawing.Size(184, 16)
        Me.HS_AltStart.SmallChange = 10
        Me.HS_AltStart.TabIndex = 119
        Me.HS_AltStart.Value = 300
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 228)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(185, 16)
        Me.Label4.TabIndex = 118
        Me.Label4.Text = "Reduce to none by ( feet Abs )"
        '
        'HS_VScatter
        '
        Me.HS_VScatter.Location = New System.Drawing.Point(323, 138)
        Me.HS_VScatter.Maximum = 1000
        Me.HS_VScatter.Name = "HS_VScatter"
        Me.HS_VScatter.Size = New System.Drawing.Size(184, 16)
        Me.HS_VScatter.TabIndex = 106
        Me.HS_VScatter.Value = 300
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 205)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(175, 16)
        Me.Label3.TabIndex = 117
        Me.Label3.Text = "Constant until          ( feet Abs )"
        '
        'HS_Frequency
        '
        Me.HS_Frequency.LargeChange = 1
        Me.HS_Frequency.Location = New System.Drawing.Point(323, 46)
        Me.HS_Frequency.Maximum = 600
        Me.HS_Frequency.Minimum = 3
        Me.HS_Frequency.Name = "HS_Frequency"
        Me.HS_Frequency.Size = New System.Drawing.Size(184, 16)
        Me.HS_Frequency.TabIndex = 105
        Me.HS_Frequency.Value = 10
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 16)
        Me.Label1.TabIndex = 116
        Me.Label1.Text = "Start Birds at          ( feet AGL )"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 15)
        Me.Label2.TabIndex = 91
        Me.Label2.Text = "Vertical Scatter ( feet )"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(8, 46)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(300, 16)
        Me.Label25.TabIndex = 100
        Me.Label25.Text = "Frequency, seconds ( Random timing up this value )"
        '
        'txtSimPath
        '
        Me.txtSimPath.Location = New System.Drawing.Point(222, 3)
        Me.txtSimPath.Multiline = True
        Me.txtSimPath.Name = "txtSimPath"
        Me.txtSimPath.Size = New System.Drawing.Size(357, 79)
        Me.txtSimPath.TabIndex = 85
        Me.txtSimPath.Text = "0"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(10, 9)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(98, 46)
        Me.Label22.TabIndex = 84
        Me.Label22.Text = "Prepar3D / FSX Path"
        '
        'ConnectSimconnect
        '
        Me.ConnectSimconnect.BackColor = System.Drawing.Color.Tomato
        Me.ConnectSimconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConnectSimconnect.Location = New System.Drawing.Point(418, 6)
        Me.ConnectSimconnect.Name = "ConnectSimconnect"
        Me.ConnectSimconnect.Size = New System.Drawing.Size(173, 53)
        Me.ConnectSimconnect.TabIndex = 66
        Me.ConnectSimconnect.Text = "Simconnect Disconnected"
        Me.ConnectSimconnect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tab_Setup)
        Me.tabMain.Controls.Add(Me.tab_Development)
        Me.tabMain.Controls.Add(Me.tab_Log)
        Me.tabMain.Location = New System.Drawing.Point(-4, 62)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(595, 475)
        Me.tabMain.TabIndex = 61
        '
        'tab_Log
        '
        Me.tab_Log.Controls.Add(Me.lstSeq)
        Me.tab_Log.Controls.Add(Me.cmdClearDebugList)
        Me.tab_Log.Controls.Add(Me.cmdSaveList)
        Me.tab_Log.Controls.Add(Me.chkLogToFile)
        Me.tab_Log.Location = New System.Drawing.Point(4, 22)
        Me.tab_Log.Name = "tab_Log"
        Me.tab_Log.Size = New System.Drawing.Size(587, 449)
        Me.tab_Log.TabIndex = 9
        Me.tab_Log.Text = "Log"
        Me.tab_Log.UseVisualStyleBackColor = True
        '
        'lblClick
        '
        Me.lblClick.AutoSize = True
        Me.lblClick.BackColor = System.Drawing.Color.Tomato
        Me.lblClick.Location = New System.Drawing.Point(429, 28)
        Me.lblClick.Name = "lblClick"
        Me.lblClick.Size = New System.Drawing.Size(150, 13)
        Me.lblClick.TabIndex = 68
        Me.lblClick.Text = "Click to Connect / Disconnect"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.XBirds.My.Resources.Resources.bird
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(88, 59)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 75
        Me.PictureBox1.TabStop = False
        '
        'tmrSaveDelay
        '
        Me.tmrSaveDelay.Interval = 1500
        '
        'tmrScanLarge
        '
        Me.tmrScanLarge.Interval = 10000
        '
        'tmrInject
        '
        Me.tmrInject.Interval = 4000
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Green
        Me.Label6.Location = New System.Drawing.Point(109, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(279, 56)
        Me.Label6.TabIndex = 89
        Me.Label6.Text = "Bird Models by Tom Sampleman from his ""Animals of the World"""
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrScanIDs
        '
        Me.tmrScanIDs.Interval = 2000
        '
        'tmrWaitForIDs
        '
        Me.tmrWaitForIDs.Interval = 2000
        '
        'tmrScrollChanged
        '
        Me.tmrScrollChanged.Interval = 5000
        '
        'tmrExitSingle
        '
        Me.tmrExitSingle.Interval = 2000
        '
        'tmrSunset
        '
        Me.tmrSunset.Enabled = True
        Me.tmrSunset.Interval = 240000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(595, 539)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblClick)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.ConnectSimconnect)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "XBird : FSX & P3D Autogen Birds Utility - v1.01  rennenia 2015"
        Me.tab_Development.ResumeLayout(False)
        Me.tab_Development.PerformLayout()
        Me.tab_Setup.ResumeLayout(False)
        Me.tab_Setup.PerformLayout()
        CType(Me.picBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tab_Log.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
