Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents syncArtist As System.Windows.Forms.Button
    Friend WithEvents btnCoverSyncToiTunes As System.Windows.Forms.Button
    Friend WithEvents btnSyncAllToiTunes As System.Windows.Forms.Button
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents TxtOut As System.Windows.Forms.TextBox
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents iTunesBox As System.Windows.Forms.GroupBox
    Friend WithEvents WMPBox As System.Windows.Forms.GroupBox
    Friend WithEvents iTuneslbl As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Conditionlbl As System.Windows.Forms.Label
    Friend WithEvents syncRatingFromWMP As System.Windows.Forms.Button
    Friend WithEvents srcModDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents iTunesRatingBTN As System.Windows.Forms.Button
    Friend WithEvents DestModifiedDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents srcModeDateRad As System.Windows.Forms.RadioButton
    Friend WithEvents AddedDateRad As System.Windows.Forms.RadioButton
    Friend WithEvents AboutBtn As System.Windows.Forms.Button
    Friend WithEvents ItExportBtn As System.Windows.Forms.Button
    Friend WithEvents ItImportBtn As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents btnCoverSyncToWMP As System.Windows.Forms.Button
    Friend WithEvents iTPLSynctoWMP As System.Windows.Forms.Button
    Friend WithEvents WMPPLSynctoiT As System.Windows.Forms.Button
    Friend WithEvents DestModifiedRad As System.Windows.Forms.RadioButton
    Friend WithEvents DestinationPanel As System.Windows.Forms.Panel
    Friend WithEvents DestAddedDatRad As System.Windows.Forms.RadioButton
    Friend WithEvents GenDataTT As System.Windows.Forms.ToolTip
    Friend WithEvents GenDataFromWMP As System.Windows.Forms.ToolTip
    Friend WithEvents includePlayCount As System.Windows.Forms.CheckBox
    Friend WithEvents includePCTT As System.Windows.Forms.ToolTip
    Friend WithEvents PayPalImage As System.Windows.Forms.PictureBox
    Friend WithEvents overwriteArt As System.Windows.Forms.CheckBox
    Friend WithEvents OverWriteArtTT As System.Windows.Forms.ToolTip
    Friend WithEvents iTunesRatingsTT As System.Windows.Forms.ToolTip
    Friend WithEvents iTunesPlaylistsTT As System.Windows.Forms.ToolTip
    Friend WithEvents iTunesCoversTT As System.Windows.Forms.ToolTip
    Friend WithEvents XMLExportTT As System.Windows.Forms.ToolTip
    Friend WithEvents XMLImportTT As System.Windows.Forms.ToolTip
    Friend WithEvents WMPAlbumArtTT As System.Windows.Forms.ToolTip
    Friend WithEvents WMPPlaylistsTT As System.Windows.Forms.ToolTip
    Friend WithEvents WMPRatingsTT As System.Windows.Forms.ToolTip
    Friend WithEvents SourceAddedTT As System.Windows.Forms.ToolTip
    Friend WithEvents SourceModDateTT As System.Windows.Forms.ToolTip
    Friend WithEvents DestinationAddedTT As System.Windows.Forms.ToolTip
    Friend WithEvents DestintationModDateTT As System.Windows.Forms.ToolTip
    Friend WithEvents DestNothingRad As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.syncArtist = New System.Windows.Forms.Button
        Me.btnCoverSyncToiTunes = New System.Windows.Forms.Button
        Me.btnSyncAllToiTunes = New System.Windows.Forms.Button
        Me.lbltitle = New System.Windows.Forms.Label
        Me.TxtOut = New System.Windows.Forms.TextBox
        Me.btnStop = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.WMPBox = New System.Windows.Forms.GroupBox
        Me.WMPPLSynctoiT = New System.Windows.Forms.Button
        Me.syncRatingFromWMP = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.iTunesBox = New System.Windows.Forms.GroupBox
        Me.iTPLSynctoWMP = New System.Windows.Forms.Button
        Me.btnCoverSyncToWMP = New System.Windows.Forms.Button
        Me.ItImportBtn = New System.Windows.Forms.Button
        Me.ItExportBtn = New System.Windows.Forms.Button
        Me.iTunesRatingBTN = New System.Windows.Forms.Button
        Me.iTuneslbl = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.overwriteArt = New System.Windows.Forms.CheckBox
        Me.includePlayCount = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.srcModeDateRad = New System.Windows.Forms.RadioButton
        Me.DestinationPanel = New System.Windows.Forms.Panel
        Me.DestNothingRad = New System.Windows.Forms.RadioButton
        Me.DestAddedDatRad = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.DestModifiedRad = New System.Windows.Forms.RadioButton
        Me.DestModifiedDate = New System.Windows.Forms.DateTimePicker
        Me.AddedDateRad = New System.Windows.Forms.RadioButton
        Me.srcModDate = New System.Windows.Forms.DateTimePicker
        Me.Conditionlbl = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.AboutBtn = New System.Windows.Forms.Button
        Me.GenDataTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.GenDataFromWMP = New System.Windows.Forms.ToolTip(Me.components)
        Me.includePCTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.PayPalImage = New System.Windows.Forms.PictureBox
        Me.OverWriteArtTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.iTunesRatingsTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.iTunesCoversTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.iTunesPlaylistsTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.XMLExportTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.XMLImportTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.WMPRatingsTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.WMPAlbumArtTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.WMPPlaylistsTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.SourceAddedTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.DestinationAddedTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.SourceModDateTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.DestintationModDateTT = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.WMPBox.SuspendLayout()
        Me.iTunesBox.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.DestinationPanel.SuspendLayout()
        CType(Me.PayPalImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'syncArtist
        '
        Me.syncArtist.BackColor = System.Drawing.SystemColors.Control
        Me.syncArtist.Location = New System.Drawing.Point(36, 56)
        Me.syncArtist.Name = "syncArtist"
        Me.syncArtist.Size = New System.Drawing.Size(144, 24)
        Me.syncArtist.TabIndex = 2
        Me.syncArtist.Text = "General Data"
        Me.GenDataTT.SetToolTip(Me.syncArtist, "Syncs the following items from iTunes to WMP:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Artist," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Name," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
                "Album," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Album Artist," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rating," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Year Released," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
                "Genre," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Track number," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Album Art")
        Me.syncArtist.UseVisualStyleBackColor = False
        '
        'btnCoverSyncToiTunes
        '
        Me.btnCoverSyncToiTunes.BackColor = System.Drawing.SystemColors.Control
        Me.btnCoverSyncToiTunes.Location = New System.Drawing.Point(36, 132)
        Me.btnCoverSyncToiTunes.Name = "btnCoverSyncToiTunes"
        Me.btnCoverSyncToiTunes.Size = New System.Drawing.Size(144, 24)
        Me.btnCoverSyncToiTunes.TabIndex = 4
        Me.btnCoverSyncToiTunes.Text = "Album Art"
        Me.WMPAlbumArtTT.SetToolTip(Me.btnCoverSyncToiTunes, "Replace iTunes Album Art with WMP Album Art")
        Me.btnCoverSyncToiTunes.UseVisualStyleBackColor = False
        '
        'btnSyncAllToiTunes
        '
        Me.btnSyncAllToiTunes.BackColor = System.Drawing.SystemColors.Control
        Me.btnSyncAllToiTunes.Location = New System.Drawing.Point(36, 56)
        Me.btnSyncAllToiTunes.Name = "btnSyncAllToiTunes"
        Me.btnSyncAllToiTunes.Size = New System.Drawing.Size(144, 24)
        Me.btnSyncAllToiTunes.TabIndex = 5
        Me.btnSyncAllToiTunes.Text = "General Data"
        Me.GenDataFromWMP.SetToolTip(Me.btnSyncAllToiTunes, "Syncs the following items from WMP to iTunes:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Artist," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Name," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
                "Album," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Album Artist," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rating," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Year Released," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
                "Genre," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Track number," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Album Art")
        Me.btnSyncAllToiTunes.UseVisualStyleBackColor = False
        '
        'lbltitle
        '
        Me.lbltitle.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lbltitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltitle.Location = New System.Drawing.Point(296, 16)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(176, 56)
        Me.lbltitle.TabIndex = 6
        Me.lbltitle.Text = "MusicBridge"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtOut
        '
        Me.TxtOut.BackColor = System.Drawing.SystemColors.Info
        Me.TxtOut.Cursor = System.Windows.Forms.Cursors.No
        Me.TxtOut.ForeColor = System.Drawing.Color.Gray
        Me.TxtOut.Location = New System.Drawing.Point(40, 408)
        Me.TxtOut.MaxLength = 0
        Me.TxtOut.Multiline = True
        Me.TxtOut.Name = "TxtOut"
        Me.TxtOut.ReadOnly = True
        Me.TxtOut.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtOut.Size = New System.Drawing.Size(688, 136)
        Me.TxtOut.TabIndex = 9
        Me.TxtOut.Text = "Welcome To Music Bridge"
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.SystemColors.Control
        Me.btnStop.Enabled = False
        Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ForeColor = System.Drawing.Color.Red
        Me.btnStop.Location = New System.Drawing.Point(60, 242)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(96, 40)
        Me.btnStop.TabIndex = 10
        Me.btnStop.Text = "STOP!"
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(256, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(472, 24)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(120, 50)
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Controls.Add(Me.WMPBox)
        Me.GroupBox1.Controls.Add(Me.iTunesBox)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(752, 472)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'WMPBox
        '
        Me.WMPBox.Controls.Add(Me.WMPPLSynctoiT)
        Me.WMPBox.Controls.Add(Me.syncRatingFromWMP)
        Me.WMPBox.Controls.Add(Me.Label1)
        Me.WMPBox.Controls.Add(Me.btnSyncAllToiTunes)
        Me.WMPBox.Controls.Add(Me.btnCoverSyncToiTunes)
        Me.WMPBox.Location = New System.Drawing.Point(268, 24)
        Me.WMPBox.Name = "WMPBox"
        Me.WMPBox.Size = New System.Drawing.Size(216, 288)
        Me.WMPBox.TabIndex = 3
        Me.WMPBox.TabStop = False
        '
        'WMPPLSynctoiT
        '
        Me.WMPPLSynctoiT.BackColor = System.Drawing.SystemColors.Control
        Me.WMPPLSynctoiT.Location = New System.Drawing.Point(36, 170)
        Me.WMPPLSynctoiT.Name = "WMPPLSynctoiT"
        Me.WMPPLSynctoiT.Size = New System.Drawing.Size(144, 24)
        Me.WMPPLSynctoiT.TabIndex = 13
        Me.WMPPLSynctoiT.Text = "Playlists"
        Me.WMPPlaylistsTT.SetToolTip(Me.WMPPLSynctoiT, "Replace iTunes Playlists with WMP Playlists")
        Me.WMPPLSynctoiT.UseVisualStyleBackColor = False
        '
        'syncRatingFromWMP
        '
        Me.syncRatingFromWMP.BackColor = System.Drawing.SystemColors.Control
        Me.syncRatingFromWMP.Location = New System.Drawing.Point(36, 94)
        Me.syncRatingFromWMP.Name = "syncRatingFromWMP"
        Me.syncRatingFromWMP.Size = New System.Drawing.Size(144, 24)
        Me.syncRatingFromWMP.TabIndex = 7
        Me.syncRatingFromWMP.Text = "Ratings"
        Me.WMPRatingsTT.SetToolTip(Me.syncRatingFromWMP, "Replace iTunes ratings with WMP ratings")
        Me.syncRatingFromWMP.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(50, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Sync From WMP"
        '
        'iTunesBox
        '
        Me.iTunesBox.Controls.Add(Me.iTPLSynctoWMP)
        Me.iTunesBox.Controls.Add(Me.btnCoverSyncToWMP)
        Me.iTunesBox.Controls.Add(Me.ItImportBtn)
        Me.iTunesBox.Controls.Add(Me.ItExportBtn)
        Me.iTunesBox.Controls.Add(Me.iTunesRatingBTN)
        Me.iTunesBox.Controls.Add(Me.iTuneslbl)
        Me.iTunesBox.Controls.Add(Me.syncArtist)
        Me.iTunesBox.Location = New System.Drawing.Point(16, 24)
        Me.iTunesBox.Name = "iTunesBox"
        Me.iTunesBox.Size = New System.Drawing.Size(216, 288)
        Me.iTunesBox.TabIndex = 0
        Me.iTunesBox.TabStop = False
        '
        'iTPLSynctoWMP
        '
        Me.iTPLSynctoWMP.BackColor = System.Drawing.SystemColors.Control
        Me.iTPLSynctoWMP.Location = New System.Drawing.Point(36, 170)
        Me.iTPLSynctoWMP.Name = "iTPLSynctoWMP"
        Me.iTPLSynctoWMP.Size = New System.Drawing.Size(144, 24)
        Me.iTPLSynctoWMP.TabIndex = 12
        Me.iTPLSynctoWMP.Text = "Playlists"
        Me.iTunesPlaylistsTT.SetToolTip(Me.iTPLSynctoWMP, "Replace WMP Playlists with iTunes Playlists")
        Me.iTPLSynctoWMP.UseVisualStyleBackColor = False
        '
        'btnCoverSyncToWMP
        '
        Me.btnCoverSyncToWMP.BackColor = System.Drawing.SystemColors.Control
        Me.btnCoverSyncToWMP.Location = New System.Drawing.Point(36, 132)
        Me.btnCoverSyncToWMP.Name = "btnCoverSyncToWMP"
        Me.btnCoverSyncToWMP.Size = New System.Drawing.Size(144, 24)
        Me.btnCoverSyncToWMP.TabIndex = 11
        Me.btnCoverSyncToWMP.Text = "Album Art"
        Me.iTunesCoversTT.SetToolTip(Me.btnCoverSyncToWMP, "Replace WMP Album Art with iTunes Album Art")
        Me.btnCoverSyncToWMP.UseVisualStyleBackColor = False
        '
        'ItImportBtn
        '
        Me.ItImportBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ItImportBtn.Location = New System.Drawing.Point(36, 246)
        Me.ItImportBtn.Name = "ItImportBtn"
        Me.ItImportBtn.Size = New System.Drawing.Size(144, 24)
        Me.ItImportBtn.TabIndex = 10
        Me.ItImportBtn.Text = "Import Ratings from XML"
        Me.XMLImportTT.SetToolTip(Me.ItImportBtn, "Import ratings into iTunes from XML file")
        Me.ItImportBtn.UseVisualStyleBackColor = False
        '
        'ItExportBtn
        '
        Me.ItExportBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ItExportBtn.Location = New System.Drawing.Point(36, 208)
        Me.ItExportBtn.Name = "ItExportBtn"
        Me.ItExportBtn.Size = New System.Drawing.Size(144, 24)
        Me.ItExportBtn.TabIndex = 9
        Me.ItExportBtn.Text = "Export Ratings to XML"
        Me.XMLExportTT.SetToolTip(Me.ItExportBtn, "Export iTunes ratings to an XML file")
        Me.ItExportBtn.UseVisualStyleBackColor = False
        '
        'iTunesRatingBTN
        '
        Me.iTunesRatingBTN.BackColor = System.Drawing.SystemColors.Control
        Me.iTunesRatingBTN.Location = New System.Drawing.Point(36, 94)
        Me.iTunesRatingBTN.Name = "iTunesRatingBTN"
        Me.iTunesRatingBTN.Size = New System.Drawing.Size(144, 24)
        Me.iTunesRatingBTN.TabIndex = 8
        Me.iTunesRatingBTN.Text = "Ratings"
        Me.iTunesRatingsTT.SetToolTip(Me.iTunesRatingBTN, "Replace WMP ratings with iTunes ratings")
        Me.iTunesRatingBTN.UseVisualStyleBackColor = False
        '
        'iTuneslbl
        '
        Me.iTuneslbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.iTuneslbl.Location = New System.Drawing.Point(48, 16)
        Me.iTuneslbl.Name = "iTuneslbl"
        Me.iTuneslbl.Size = New System.Drawing.Size(144, 16)
        Me.iTuneslbl.TabIndex = 3
        Me.iTuneslbl.Text = "Sync From iTunes"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.overwriteArt)
        Me.GroupBox4.Controls.Add(Me.includePlayCount)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.srcModeDateRad)
        Me.GroupBox4.Controls.Add(Me.DestinationPanel)
        Me.GroupBox4.Controls.Add(Me.AddedDateRad)
        Me.GroupBox4.Controls.Add(Me.srcModDate)
        Me.GroupBox4.Controls.Add(Me.Conditionlbl)
        Me.GroupBox4.Controls.Add(Me.btnStop)
        Me.GroupBox4.Controls.Add(Me.RadioButton1)
        Me.GroupBox4.Location = New System.Drawing.Point(520, 24)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(216, 288)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        '
        'overwriteArt
        '
        Me.overwriteArt.AutoSize = True
        Me.overwriteArt.Location = New System.Drawing.Point(8, 219)
        Me.overwriteArt.Name = "overwriteArt"
        Me.overwriteArt.Size = New System.Drawing.Size(149, 17)
        Me.overwriteArt.TabIndex = 24
        Me.overwriteArt.Text = "Overwrite Existing Artwork"
        Me.OverWriteArtTT.SetToolTip(Me.overwriteArt, "This option will force the overwrite of all destination artwork even where the sou" & _
                "rce has none")
        Me.overwriteArt.UseVisualStyleBackColor = True
        '
        'includePlayCount
        '
        Me.includePlayCount.AutoSize = True
        Me.includePlayCount.Location = New System.Drawing.Point(8, 201)
        Me.includePlayCount.Name = "includePlayCount"
        Me.includePlayCount.Size = New System.Drawing.Size(112, 17)
        Me.includePlayCount.TabIndex = 23
        Me.includePlayCount.Text = "Include PlayCount"
        Me.includePCTT.SetToolTip(Me.includePlayCount, "This will include playcounts when performing a general data sync")
        Me.includePlayCount.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(151, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 23)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "iTunes Only"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'srcModeDateRad
        '
        Me.srcModeDateRad.Location = New System.Drawing.Point(6, 67)
        Me.srcModeDateRad.Name = "srcModeDateRad"
        Me.srcModeDateRad.Size = New System.Drawing.Size(136, 24)
        Me.srcModeDateRad.TabIndex = 19
        Me.srcModeDateRad.Text = "Source Modified Date"
        Me.SourceModDateTT.SetToolTip(Me.srcModeDateRad, "Only consider source tracks that were" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "modified after the se" & _
                "lected date." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ONLY WORKS WHEN iTunes IS THE SOURCE")
        '
        'DestinationPanel
        '
        Me.DestinationPanel.Controls.Add(Me.DestNothingRad)
        Me.DestinationPanel.Controls.Add(Me.DestAddedDatRad)
        Me.DestinationPanel.Controls.Add(Me.Label3)
        Me.DestinationPanel.Controls.Add(Me.DestModifiedRad)
        Me.DestinationPanel.Controls.Add(Me.DestModifiedDate)
        Me.DestinationPanel.Location = New System.Drawing.Point(2, 117)
        Me.DestinationPanel.Name = "DestinationPanel"
        Me.DestinationPanel.Size = New System.Drawing.Size(208, 77)
        Me.DestinationPanel.TabIndex = 22
        '
        'DestNothingRad
        '
        Me.DestNothingRad.Checked = True
        Me.DestNothingRad.Location = New System.Drawing.Point(6, 8)
        Me.DestNothingRad.Name = "DestNothingRad"
        Me.DestNothingRad.Size = New System.Drawing.Size(152, 16)
        Me.DestNothingRad.TabIndex = 23
        Me.DestNothingRad.TabStop = True
        Me.DestNothingRad.Text = "No Destination Limit"
        '
        'DestAddedDatRad
        '
        Me.DestAddedDatRad.Location = New System.Drawing.Point(6, 24)
        Me.DestAddedDatRad.Name = "DestAddedDatRad"
        Me.DestAddedDatRad.Size = New System.Drawing.Size(152, 16)
        Me.DestAddedDatRad.TabIndex = 22
        Me.DestAddedDatRad.Text = "Destination Added Date"
        Me.DestinationAddedTT.SetToolTip(Me.DestAddedDatRad, "Only consider destination tracks that were " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "added to the libr" & _
                "ary after the selected date")
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(152, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "iTunes Only"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DestModifiedRad
        '
        Me.DestModifiedRad.Location = New System.Drawing.Point(6, 40)
        Me.DestModifiedRad.Name = "DestModifiedRad"
        Me.DestModifiedRad.Size = New System.Drawing.Size(160, 16)
        Me.DestModifiedRad.TabIndex = 21
        Me.DestModifiedRad.Text = "Destination Modified Date"
        Me.DestintationModDateTT.SetToolTip(Me.DestModifiedRad, "Only consider destination tracks that were" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "modified after " & _
                "the selected date." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ONLY WORKS WHEN iTunes IS THE SOURCE")
        '
        'DestModifiedDate
        '
        Me.DestModifiedDate.Location = New System.Drawing.Point(6, 56)
        Me.DestModifiedDate.Name = "DestModifiedDate"
        Me.DestModifiedDate.Size = New System.Drawing.Size(200, 20)
        Me.DestModifiedDate.TabIndex = 15
        '
        'AddedDateRad
        '
        Me.AddedDateRad.Location = New System.Drawing.Point(6, 51)
        Me.AddedDateRad.Name = "AddedDateRad"
        Me.AddedDateRad.Size = New System.Drawing.Size(128, 24)
        Me.AddedDateRad.TabIndex = 18
        Me.AddedDateRad.Text = "Source Added Date"
        Me.SourceAddedTT.SetToolTip(Me.AddedDateRad, "Only consider source tracks that were " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "added to the library after t" & _
                "he selected date")
        '
        'srcModDate
        '
        Me.srcModDate.Location = New System.Drawing.Point(6, 91)
        Me.srcModDate.Name = "srcModDate"
        Me.srcModDate.Size = New System.Drawing.Size(200, 20)
        Me.srcModDate.TabIndex = 13
        '
        'Conditionlbl
        '
        Me.Conditionlbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Conditionlbl.Location = New System.Drawing.Point(68, 16)
        Me.Conditionlbl.Name = "Conditionlbl"
        Me.Conditionlbl.Size = New System.Drawing.Size(88, 16)
        Me.Conditionlbl.TabIndex = 11
        Me.Conditionlbl.Text = "Conditions"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 35)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(136, 24)
        Me.RadioButton1.TabIndex = 20
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "No Source Date Limit"
        '
        'AboutBtn
        '
        Me.AboutBtn.BackColor = System.Drawing.SystemColors.Control
        Me.AboutBtn.Location = New System.Drawing.Point(704, 8)
        Me.AboutBtn.Name = "AboutBtn"
        Me.AboutBtn.Size = New System.Drawing.Size(45, 23)
        Me.AboutBtn.TabIndex = 14
        Me.AboutBtn.Text = "About"
        Me.AboutBtn.UseVisualStyleBackColor = False
        '
        'GenDataTT
        '
        Me.GenDataTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'GenDataFromWMP
        '
        Me.GenDataFromWMP.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'includePCTT
        '
        Me.includePCTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'PayPalImage
        '
        Me.PayPalImage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PayPalImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PayPalImage.Image = CType(resources.GetObject("PayPalImage.Image"), System.Drawing.Image)
        Me.PayPalImage.ImageLocation = ""
        Me.PayPalImage.Location = New System.Drawing.Point(8, 8)
        Me.PayPalImage.Name = "PayPalImage"
        Me.PayPalImage.Size = New System.Drawing.Size(64, 33)
        Me.PayPalImage.TabIndex = 15
        Me.PayPalImage.TabStop = False
        '
        'OverWriteArtTT
        '
        Me.OverWriteArtTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'iTunesRatingsTT
        '
        Me.iTunesRatingsTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'iTunesCoversTT
        '
        Me.iTunesCoversTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'iTunesPlaylistsTT
        '
        Me.iTunesPlaylistsTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'XMLExportTT
        '
        Me.XMLExportTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'XMLImportTT
        '
        Me.XMLImportTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'WMPRatingsTT
        '
        Me.WMPRatingsTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'WMPAlbumArtTT
        '
        Me.WMPAlbumArtTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'WMPPlaylistsTT
        '
        Me.WMPPlaylistsTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'SourceAddedTT
        '
        Me.SourceAddedTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'DestinationAddedTT
        '
        Me.DestinationAddedTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'SourceModDateTT
        '
        Me.SourceModDateTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'DestintationModDateTT
        '
        Me.DestintationModDateTT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(768, 558)
        Me.Controls.Add(Me.PayPalImage)
        Me.Controls.Add(Me.AboutBtn)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TxtOut)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Music Bridge"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.WMPBox.ResumeLayout(False)
        Me.iTunesBox.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.DestinationPanel.ResumeLayout(False)
        CType(Me.PayPalImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
