<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frame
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
        Me.grp_Artist = New System.Windows.Forms.GroupBox()
        Me.cmd_Artist_Font = New System.Windows.Forms.Button()
        Me.cmd_Artist_Color = New System.Windows.Forms.Button()
        Me.chk_Artist_Shadow = New System.Windows.Forms.CheckBox()
        Me.lst_Artist_Alignment = New System.Windows.Forms.ComboBox()
        Me.ArtistY = New System.Windows.Forms.TrackBar()
        Me.txt_Artist = New System.Windows.Forms.TextBox()
        Me.grp_Collection = New System.Windows.Forms.GroupBox()
        Me.cmd_Collection_Font = New System.Windows.Forms.Button()
        Me.cmd_Collection_Color = New System.Windows.Forms.Button()
        Me.chk_Collection_Shadow = New System.Windows.Forms.CheckBox()
        Me.lst_Collection_Alignment = New System.Windows.Forms.ComboBox()
        Me.CollectionY = New System.Windows.Forms.TrackBar()
        Me.txt_Collection = New System.Windows.Forms.TextBox()
        Me.grp_Album = New System.Windows.Forms.GroupBox()
        Me.cmd_Album_Font = New System.Windows.Forms.Button()
        Me.cmd_Album_Color = New System.Windows.Forms.Button()
        Me.chk_Album_Shadow = New System.Windows.Forms.CheckBox()
        Me.lst_Album_Alignment = New System.Windows.Forms.ComboBox()
        Me.AlbumY = New System.Windows.Forms.TrackBar()
        Me.txt_Album = New System.Windows.Forms.TextBox()
        Me.grp_Layout = New System.Windows.Forms.GroupBox()
        Me.opt_Fill = New System.Windows.Forms.RadioButton()
        Me.opt_Fit = New System.Windows.Forms.RadioButton()
        Me.opt_Stretch = New System.Windows.Forms.RadioButton()
        Me.opt_Tile = New System.Windows.Forms.RadioButton()
        Me.grp_Backdrop = New System.Windows.Forms.GroupBox()
        Me.pnl_Backdrop = New System.Windows.Forms.Panel()
        Me.cmd_Backdrop_Color = New System.Windows.Forms.Button()
        Me.cmd_Backdrop_Image = New System.Windows.Forms.Button()
        Me.lbl_Backdrop = New System.Windows.Forms.Label()
        Me.lbl_Darken = New System.Windows.Forms.Label()
        Me.trk_Darken = New System.Windows.Forms.TrackBar()
        Me.lbl_DarkenValue = New System.Windows.Forms.Label()
        Me.cmd_Open = New System.Windows.Forms.Button()
        Me.cmd_Save = New System.Windows.Forms.Button()
        Me.cmd_Folder = New System.Windows.Forms.Button()
        Me.cmd_About = New System.Windows.Forms.Button()
        Me.lbl_Source = New System.Windows.Forms.Label()
        Me.lbl_Transparency = New System.Windows.Forms.Label()
        Me.Cover = New Create_Album_Cover.AlbumCover()
        Me.grp_Artist.SuspendLayout()
        CType(Me.ArtistY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Collection.SuspendLayout()
        CType(Me.CollectionY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Album.SuspendLayout()
        CType(Me.AlbumY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Layout.SuspendLayout()
        Me.grp_Backdrop.SuspendLayout()
        CType(Me.trk_Darken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Cover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_Artist
        '
        Me.grp_Artist.Controls.Add(Me.cmd_Artist_Font)
        Me.grp_Artist.Controls.Add(Me.cmd_Artist_Color)
        Me.grp_Artist.Controls.Add(Me.chk_Artist_Shadow)
        Me.grp_Artist.Controls.Add(Me.lst_Artist_Alignment)
        Me.grp_Artist.Controls.Add(Me.ArtistY)
        Me.grp_Artist.Controls.Add(Me.txt_Artist)
        Me.grp_Artist.Location = New System.Drawing.Point(12, 12)
        Me.grp_Artist.Name = "grp_Artist"
        Me.grp_Artist.Size = New System.Drawing.Size(396, 133)
        Me.grp_Artist.TabIndex = 0
        Me.grp_Artist.TabStop = False
        Me.grp_Artist.Text = "Album Artist"
        '
        'cmd_Artist_Font
        '
        Me.cmd_Artist_Font.Location = New System.Drawing.Point(6, 51)
        Me.cmd_Artist_Font.Name = "cmd_Artist_Font"
        Me.cmd_Artist_Font.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Artist_Font.TabIndex = 1
        Me.cmd_Artist_Font.Text = "Font"
        Me.cmd_Artist_Font.UseVisualStyleBackColor = True
        '
        'cmd_Artist_Color
        '
        Me.cmd_Artist_Color.Location = New System.Drawing.Point(87, 51)
        Me.cmd_Artist_Color.Name = "cmd_Artist_Color"
        Me.cmd_Artist_Color.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Artist_Color.TabIndex = 2
        Me.cmd_Artist_Color.Text = "Color"
        Me.cmd_Artist_Color.UseVisualStyleBackColor = True
        '
        'chk_Artist_Shadow
        '
        Me.chk_Artist_Shadow.AutoSize = True
        Me.chk_Artist_Shadow.Checked = True
        Me.chk_Artist_Shadow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_Artist_Shadow.Location = New System.Drawing.Point(174, 54)
        Me.chk_Artist_Shadow.Name = "chk_Artist_Shadow"
        Me.chk_Artist_Shadow.Size = New System.Drawing.Size(68, 19)
        Me.chk_Artist_Shadow.TabIndex = 3
        Me.chk_Artist_Shadow.Text = "Shadow"
        Me.chk_Artist_Shadow.UseVisualStyleBackColor = True
        '
        'lst_Artist_Alignment
        '
        Me.lst_Artist_Alignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lst_Artist_Alignment.Items.AddRange(New Object() {"Left", "Center", "Right"})
        Me.lst_Artist_Alignment.Location = New System.Drawing.Point(270, 51)
        Me.lst_Artist_Alignment.Name = "lst_Artist_Alignment"
        Me.lst_Artist_Alignment.Size = New System.Drawing.Size(120, 23)
        Me.lst_Artist_Alignment.TabIndex = 4
        '
        'ArtistY
        '
        Me.ArtistY.LargeChange = 10
        Me.ArtistY.Location = New System.Drawing.Point(6, 81)
        Me.ArtistY.Maximum = 460
        Me.ArtistY.Name = "ArtistY"
        Me.ArtistY.Size = New System.Drawing.Size(384, 45)
        Me.ArtistY.TabIndex = 5
        Me.ArtistY.TickFrequency = 25
        Me.ArtistY.Value = 30
        '
        'txt_Artist
        '
        Me.txt_Artist.Location = New System.Drawing.Point(6, 22)
        Me.txt_Artist.Name = "txt_Artist"
        Me.txt_Artist.Size = New System.Drawing.Size(384, 23)
        Me.txt_Artist.TabIndex = 0
        '
        'grp_Collection
        '
        Me.grp_Collection.Controls.Add(Me.cmd_Collection_Font)
        Me.grp_Collection.Controls.Add(Me.cmd_Collection_Color)
        Me.grp_Collection.Controls.Add(Me.chk_Collection_Shadow)
        Me.grp_Collection.Controls.Add(Me.lst_Collection_Alignment)
        Me.grp_Collection.Controls.Add(Me.CollectionY)
        Me.grp_Collection.Controls.Add(Me.txt_Collection)
        Me.grp_Collection.Location = New System.Drawing.Point(12, 151)
        Me.grp_Collection.Name = "grp_Collection"
        Me.grp_Collection.Size = New System.Drawing.Size(396, 133)
        Me.grp_Collection.TabIndex = 1
        Me.grp_Collection.TabStop = False
        Me.grp_Collection.Text = "Collection"
        '
        'cmd_Collection_Font
        '
        Me.cmd_Collection_Font.Location = New System.Drawing.Point(6, 51)
        Me.cmd_Collection_Font.Name = "cmd_Collection_Font"
        Me.cmd_Collection_Font.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Collection_Font.TabIndex = 1
        Me.cmd_Collection_Font.Text = "Font"
        Me.cmd_Collection_Font.UseVisualStyleBackColor = True
        '
        'cmd_Collection_Color
        '
        Me.cmd_Collection_Color.Location = New System.Drawing.Point(87, 51)
        Me.cmd_Collection_Color.Name = "cmd_Collection_Color"
        Me.cmd_Collection_Color.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Collection_Color.TabIndex = 2
        Me.cmd_Collection_Color.Text = "Color"
        Me.cmd_Collection_Color.UseVisualStyleBackColor = True
        '
        'chk_Collection_Shadow
        '
        Me.chk_Collection_Shadow.AutoSize = True
        Me.chk_Collection_Shadow.Checked = True
        Me.chk_Collection_Shadow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_Collection_Shadow.Location = New System.Drawing.Point(174, 54)
        Me.chk_Collection_Shadow.Name = "chk_Collection_Shadow"
        Me.chk_Collection_Shadow.Size = New System.Drawing.Size(68, 19)
        Me.chk_Collection_Shadow.TabIndex = 3
        Me.chk_Collection_Shadow.Text = "Shadow"
        Me.chk_Collection_Shadow.UseVisualStyleBackColor = True
        '
        'lst_Collection_Alignment
        '
        Me.lst_Collection_Alignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lst_Collection_Alignment.Items.AddRange(New Object() {"Left", "Center", "Right"})
        Me.lst_Collection_Alignment.Location = New System.Drawing.Point(270, 51)
        Me.lst_Collection_Alignment.Name = "lst_Collection_Alignment"
        Me.lst_Collection_Alignment.Size = New System.Drawing.Size(120, 23)
        Me.lst_Collection_Alignment.TabIndex = 4
        '
        'CollectionY
        '
        Me.CollectionY.LargeChange = 10
        Me.CollectionY.Location = New System.Drawing.Point(6, 81)
        Me.CollectionY.Maximum = 460
        Me.CollectionY.Name = "CollectionY"
        Me.CollectionY.Size = New System.Drawing.Size(384, 45)
        Me.CollectionY.TabIndex = 5
        Me.CollectionY.TickFrequency = 25
        Me.CollectionY.Value = 90
        '
        'txt_Collection
        '
        Me.txt_Collection.Location = New System.Drawing.Point(6, 22)
        Me.txt_Collection.Name = "txt_Collection"
        Me.txt_Collection.Size = New System.Drawing.Size(384, 23)
        Me.txt_Collection.TabIndex = 0
        '
        'grp_Album
        '
        Me.grp_Album.Controls.Add(Me.cmd_Album_Font)
        Me.grp_Album.Controls.Add(Me.cmd_Album_Color)
        Me.grp_Album.Controls.Add(Me.chk_Album_Shadow)
        Me.grp_Album.Controls.Add(Me.lst_Album_Alignment)
        Me.grp_Album.Controls.Add(Me.AlbumY)
        Me.grp_Album.Controls.Add(Me.txt_Album)
        Me.grp_Album.Location = New System.Drawing.Point(12, 290)
        Me.grp_Album.Name = "grp_Album"
        Me.grp_Album.Size = New System.Drawing.Size(396, 133)
        Me.grp_Album.TabIndex = 2
        Me.grp_Album.TabStop = False
        Me.grp_Album.Text = "Album"
        '
        'cmd_Album_Font
        '
        Me.cmd_Album_Font.Location = New System.Drawing.Point(6, 51)
        Me.cmd_Album_Font.Name = "cmd_Album_Font"
        Me.cmd_Album_Font.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Album_Font.TabIndex = 1
        Me.cmd_Album_Font.Text = "Font"
        Me.cmd_Album_Font.UseVisualStyleBackColor = True
        '
        'cmd_Album_Color
        '
        Me.cmd_Album_Color.Location = New System.Drawing.Point(87, 51)
        Me.cmd_Album_Color.Name = "cmd_Album_Color"
        Me.cmd_Album_Color.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Album_Color.TabIndex = 2
        Me.cmd_Album_Color.Text = "Color"
        Me.cmd_Album_Color.UseVisualStyleBackColor = True
        '
        'chk_Album_Shadow
        '
        Me.chk_Album_Shadow.AutoSize = True
        Me.chk_Album_Shadow.Checked = True
        Me.chk_Album_Shadow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_Album_Shadow.Location = New System.Drawing.Point(174, 54)
        Me.chk_Album_Shadow.Name = "chk_Album_Shadow"
        Me.chk_Album_Shadow.Size = New System.Drawing.Size(68, 19)
        Me.chk_Album_Shadow.TabIndex = 3
        Me.chk_Album_Shadow.Text = "Shadow"
        Me.chk_Album_Shadow.UseVisualStyleBackColor = True
        '
        'lst_Album_Alignment
        '
        Me.lst_Album_Alignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lst_Album_Alignment.Items.AddRange(New Object() {"Left", "Center", "Right"})
        Me.lst_Album_Alignment.Location = New System.Drawing.Point(270, 51)
        Me.lst_Album_Alignment.Name = "lst_Album_Alignment"
        Me.lst_Album_Alignment.Size = New System.Drawing.Size(120, 23)
        Me.lst_Album_Alignment.TabIndex = 4
        '
        'AlbumY
        '
        Me.AlbumY.LargeChange = 10
        Me.AlbumY.Location = New System.Drawing.Point(6, 81)
        Me.AlbumY.Maximum = 460
        Me.AlbumY.Name = "AlbumY"
        Me.AlbumY.Size = New System.Drawing.Size(384, 45)
        Me.AlbumY.TabIndex = 5
        Me.AlbumY.TickFrequency = 25
        Me.AlbumY.Value = 400
        '
        'txt_Album
        '
        Me.txt_Album.Location = New System.Drawing.Point(6, 22)
        Me.txt_Album.Name = "txt_Album"
        Me.txt_Album.Size = New System.Drawing.Size(384, 23)
        Me.txt_Album.TabIndex = 0
        '
        'grp_Layout
        '
        Me.grp_Layout.Controls.Add(Me.opt_Fill)
        Me.grp_Layout.Controls.Add(Me.opt_Fit)
        Me.grp_Layout.Controls.Add(Me.opt_Stretch)
        Me.grp_Layout.Controls.Add(Me.opt_Tile)
        Me.grp_Layout.Location = New System.Drawing.Point(12, 452)
        Me.grp_Layout.Name = "grp_Layout"
        Me.grp_Layout.Size = New System.Drawing.Size(396, 43)
        Me.grp_Layout.TabIndex = 6
        Me.grp_Layout.TabStop = False
        Me.grp_Layout.Text = "Photo Layout"
        '
        'opt_Fill
        '
        Me.opt_Fill.AutoSize = True
        Me.opt_Fill.Checked = True
        Me.opt_Fill.Location = New System.Drawing.Point(8, 17)
        Me.opt_Fill.Name = "opt_Fill"
        Me.opt_Fill.Size = New System.Drawing.Size(40, 19)
        Me.opt_Fill.TabIndex = 0
        Me.opt_Fill.TabStop = True
        Me.opt_Fill.Text = "Fill"
        Me.opt_Fill.UseVisualStyleBackColor = True
        '
        'opt_Fit
        '
        Me.opt_Fit.AutoSize = True
        Me.opt_Fit.Location = New System.Drawing.Point(54, 17)
        Me.opt_Fit.Name = "opt_Fit"
        Me.opt_Fit.Size = New System.Drawing.Size(38, 19)
        Me.opt_Fit.TabIndex = 1
        Me.opt_Fit.Text = "Fit"
        Me.opt_Fit.UseVisualStyleBackColor = True
        '
        'opt_Stretch
        '
        Me.opt_Stretch.AutoSize = True
        Me.opt_Stretch.Location = New System.Drawing.Point(98, 17)
        Me.opt_Stretch.Name = "opt_Stretch"
        Me.opt_Stretch.Size = New System.Drawing.Size(62, 19)
        Me.opt_Stretch.TabIndex = 2
        Me.opt_Stretch.Text = "Stretch"
        Me.opt_Stretch.UseVisualStyleBackColor = True
        '
        'opt_Tile
        '
        Me.opt_Tile.AutoSize = True
        Me.opt_Tile.Location = New System.Drawing.Point(166, 17)
        Me.opt_Tile.Name = "opt_Tile"
        Me.opt_Tile.Size = New System.Drawing.Size(43, 19)
        Me.opt_Tile.TabIndex = 3
        Me.opt_Tile.Text = "Tile"
        Me.opt_Tile.UseVisualStyleBackColor = True
        '
        'grp_Backdrop
        '
        Me.grp_Backdrop.Controls.Add(Me.pnl_Backdrop)
        Me.grp_Backdrop.Controls.Add(Me.cmd_Backdrop_Color)
        Me.grp_Backdrop.Controls.Add(Me.cmd_Backdrop_Image)
        Me.grp_Backdrop.Controls.Add(Me.lbl_Backdrop)
        Me.grp_Backdrop.Controls.Add(Me.lbl_Darken)
        Me.grp_Backdrop.Controls.Add(Me.trk_Darken)
        Me.grp_Backdrop.Controls.Add(Me.lbl_DarkenValue)
        Me.grp_Backdrop.Location = New System.Drawing.Point(12, 501)
        Me.grp_Backdrop.Name = "grp_Backdrop"
        Me.grp_Backdrop.Size = New System.Drawing.Size(396, 78)
        Me.grp_Backdrop.TabIndex = 7
        Me.grp_Backdrop.TabStop = False
        Me.grp_Backdrop.Text = "Behind The Photo"
        '
        'pnl_Backdrop
        '
        Me.pnl_Backdrop.BackColor = System.Drawing.Color.White
        Me.pnl_Backdrop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pnl_Backdrop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_Backdrop.Location = New System.Drawing.Point(8, 16)
        Me.pnl_Backdrop.Name = "pnl_Backdrop"
        Me.pnl_Backdrop.Size = New System.Drawing.Size(40, 21)
        Me.pnl_Backdrop.TabIndex = 0
        '
        'cmd_Backdrop_Color
        '
        Me.cmd_Backdrop_Color.Location = New System.Drawing.Point(54, 15)
        Me.cmd_Backdrop_Color.Name = "cmd_Backdrop_Color"
        Me.cmd_Backdrop_Color.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Backdrop_Color.TabIndex = 1
        Me.cmd_Backdrop_Color.Text = "Color..."
        Me.cmd_Backdrop_Color.UseVisualStyleBackColor = True
        '
        'cmd_Backdrop_Image
        '
        Me.cmd_Backdrop_Image.Location = New System.Drawing.Point(135, 15)
        Me.cmd_Backdrop_Image.Name = "cmd_Backdrop_Image"
        Me.cmd_Backdrop_Image.Size = New System.Drawing.Size(75, 23)
        Me.cmd_Backdrop_Image.TabIndex = 2
        Me.cmd_Backdrop_Image.Text = "Image..."
        Me.cmd_Backdrop_Image.UseVisualStyleBackColor = True
        '
        'lbl_Backdrop
        '
        Me.lbl_Backdrop.AutoEllipsis = True
        Me.lbl_Backdrop.Location = New System.Drawing.Point(218, 19)
        Me.lbl_Backdrop.Name = "lbl_Backdrop"
        Me.lbl_Backdrop.Size = New System.Drawing.Size(170, 17)
        Me.lbl_Backdrop.TabIndex = 3
        Me.lbl_Backdrop.Text = "Solid white"
        '
        'lbl_Darken
        '
        Me.lbl_Darken.Location = New System.Drawing.Point(8, 51)
        Me.lbl_Darken.Name = "lbl_Darken"
        Me.lbl_Darken.Size = New System.Drawing.Size(80, 17)
        Me.lbl_Darken.TabIndex = 4
        Me.lbl_Darken.Text = "Darken top"
        '
        'trk_Darken
        '
        Me.trk_Darken.LargeChange = 10
        Me.trk_Darken.Location = New System.Drawing.Point(88, 46)
        Me.trk_Darken.Maximum = 100
        Me.trk_Darken.Name = "trk_Darken"
        Me.trk_Darken.Size = New System.Drawing.Size(258, 30)
        Me.trk_Darken.TabIndex = 5
        Me.trk_Darken.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lbl_DarkenValue
        '
        Me.lbl_DarkenValue.Location = New System.Drawing.Point(350, 51)
        Me.lbl_DarkenValue.Name = "lbl_DarkenValue"
        Me.lbl_DarkenValue.Size = New System.Drawing.Size(38, 17)
        Me.lbl_DarkenValue.TabIndex = 6
        Me.lbl_DarkenValue.Text = "0%"
        '
        'cmd_Open
        '
        Me.cmd_Open.Location = New System.Drawing.Point(12, 587)
        Me.cmd_Open.Name = "cmd_Open"
        Me.cmd_Open.Size = New System.Drawing.Size(109, 25)
        Me.cmd_Open.TabIndex = 3
        Me.cmd_Open.Text = "Open Photo..."
        Me.cmd_Open.UseVisualStyleBackColor = True
        '
        'cmd_Save
        '
        Me.cmd_Save.Location = New System.Drawing.Point(127, 587)
        Me.cmd_Save.Name = "cmd_Save"
        Me.cmd_Save.Size = New System.Drawing.Size(109, 25)
        Me.cmd_Save.TabIndex = 4
        Me.cmd_Save.Text = "Save Cover..."
        Me.cmd_Save.UseVisualStyleBackColor = True
        '
        'cmd_Folder
        '
        Me.cmd_Folder.Location = New System.Drawing.Point(242, 587)
        Me.cmd_Folder.Name = "cmd_Folder"
        Me.cmd_Folder.Size = New System.Drawing.Size(80, 25)
        Me.cmd_Folder.TabIndex = 5
        Me.cmd_Folder.Text = "Batch..."
        Me.cmd_Folder.UseVisualStyleBackColor = True
        '
        'cmd_About
        '
        Me.cmd_About.Location = New System.Drawing.Point(328, 587)
        Me.cmd_About.Name = "cmd_About"
        Me.cmd_About.Size = New System.Drawing.Size(80, 25)
        Me.cmd_About.TabIndex = 6
        Me.cmd_About.Text = "About..."
        Me.cmd_About.UseVisualStyleBackColor = True
        '
        'lbl_Source
        '
        Me.lbl_Source.AutoEllipsis = True
        Me.lbl_Source.Location = New System.Drawing.Point(12, 430)
        Me.lbl_Source.Name = "lbl_Source"
        Me.lbl_Source.Size = New System.Drawing.Size(396, 17)
        Me.lbl_Source.TabIndex = 8
        Me.lbl_Source.Text = "Drop a photo here, or click Open Photo."
        '
        'lbl_Transparency
        '
        Me.lbl_Transparency.Location = New System.Drawing.Point(414, 520)
        Me.lbl_Transparency.Name = "lbl_Transparency"
        Me.lbl_Transparency.Size = New System.Drawing.Size(500, 19)
        Me.lbl_Transparency.TabIndex = 9
        Me.lbl_Transparency.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Transparency.Visible = False
        '
        'Cover
        '
        Me.Cover.Location = New System.Drawing.Point(414, 12)
        Me.Cover.Name = "Cover"
        Me.Cover.Size = New System.Drawing.Size(500, 500)
        Me.Cover.TabIndex = 8
        Me.Cover.TabStop = False
        '
        'Frame
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(926, 624)
        Me.Controls.Add(Me.Cover)
        Me.Controls.Add(Me.lbl_Transparency)
        Me.Controls.Add(Me.lbl_Source)
        Me.Controls.Add(Me.cmd_About)
        Me.Controls.Add(Me.cmd_Folder)
        Me.Controls.Add(Me.cmd_Save)
        Me.Controls.Add(Me.cmd_Open)
        Me.Controls.Add(Me.grp_Backdrop)
        Me.Controls.Add(Me.grp_Layout)
        Me.Controls.Add(Me.grp_Album)
        Me.Controls.Add(Me.grp_Collection)
        Me.Controls.Add(Me.grp_Artist)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Frame"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Album Cover"
        Me.grp_Artist.ResumeLayout(False)
        Me.grp_Artist.PerformLayout()
        CType(Me.ArtistY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Collection.ResumeLayout(False)
        Me.grp_Collection.PerformLayout()
        CType(Me.CollectionY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Album.ResumeLayout(False)
        Me.grp_Album.PerformLayout()
        CType(Me.AlbumY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Layout.ResumeLayout(False)
        Me.grp_Layout.PerformLayout()
        Me.grp_Backdrop.ResumeLayout(False)
        CType(Me.trk_Darken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Cover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_Artist As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_Artist_Font As System.Windows.Forms.Button
    Friend WithEvents cmd_Artist_Color As System.Windows.Forms.Button
    Friend WithEvents chk_Artist_Shadow As System.Windows.Forms.CheckBox
    Friend WithEvents lst_Artist_Alignment As System.Windows.Forms.ComboBox
    Friend WithEvents ArtistY As System.Windows.Forms.TrackBar
    Friend WithEvents txt_Artist As System.Windows.Forms.TextBox
    Friend WithEvents grp_Collection As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_Collection_Font As System.Windows.Forms.Button
    Friend WithEvents cmd_Collection_Color As System.Windows.Forms.Button
    Friend WithEvents chk_Collection_Shadow As System.Windows.Forms.CheckBox
    Friend WithEvents lst_Collection_Alignment As System.Windows.Forms.ComboBox
    Friend WithEvents CollectionY As System.Windows.Forms.TrackBar
    Friend WithEvents txt_Collection As System.Windows.Forms.TextBox
    Friend WithEvents grp_Album As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_Album_Font As System.Windows.Forms.Button
    Friend WithEvents cmd_Album_Color As System.Windows.Forms.Button
    Friend WithEvents chk_Album_Shadow As System.Windows.Forms.CheckBox
    Friend WithEvents lst_Album_Alignment As System.Windows.Forms.ComboBox
    Friend WithEvents AlbumY As System.Windows.Forms.TrackBar
    Friend WithEvents txt_Album As System.Windows.Forms.TextBox
    Friend WithEvents grp_Layout As System.Windows.Forms.GroupBox
    Friend WithEvents opt_Fill As RadioButton
    Friend WithEvents opt_Fit As RadioButton
    Friend WithEvents opt_Stretch As RadioButton
    Friend WithEvents opt_Tile As RadioButton
    Friend WithEvents grp_Backdrop As GroupBox
    Friend WithEvents pnl_Backdrop As Panel
    Friend WithEvents cmd_Backdrop_Color As Button
    Friend WithEvents cmd_Backdrop_Image As Button
    Friend WithEvents lbl_Backdrop As Label
    Friend WithEvents lbl_Darken As Label
    Friend WithEvents trk_Darken As TrackBar
    Friend WithEvents lbl_DarkenValue As Label
    Friend WithEvents lbl_Transparency As System.Windows.Forms.Label
    Friend WithEvents cmd_Open As System.Windows.Forms.Button
    Friend WithEvents cmd_Save As System.Windows.Forms.Button
    Friend WithEvents cmd_Folder As System.Windows.Forms.Button
    Friend WithEvents cmd_About As System.Windows.Forms.Button
    Friend WithEvents lbl_Source As System.Windows.Forms.Label
    Friend WithEvents Cover As Create_Album_Cover.AlbumCover

End Class   ' Frame
