<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.nicMain = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuWebPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepa1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepa2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepa3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAddUrl = New System.Windows.Forms.TextBox()
        Me.btnAddUrl = New System.Windows.Forms.Button()
        Me.btnWebSave = New System.Windows.Forms.Button()
        Me.btnUpdCheck = New System.Windows.Forms.Button()
        Me.btnWriteDifSel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkNoticeOff = New System.Windows.Forms.Button()
        Me.btnDifFmt = New System.Windows.Forms.Button()
        Me.chkNotice_Ball = New System.Windows.Forms.CheckBox()
        Me.chkNotice_Icon = New System.Windows.Forms.CheckBox()
        Me.chkNotice_Beep = New System.Windows.Forms.CheckBox()
        Me.chkNotice_Auto = New System.Windows.Forms.CheckBox()
        Me.txtUpdCheck_Interval = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnDelUrl = New System.Windows.Forms.Button()
        Me.tmrUpdCheck = New System.Windows.Forms.Timer(Me.components)
        Me.stsBar = New System.Windows.Forms.StatusStrip()
        Me.stsLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.stsSet = New System.Windows.Forms.ToolStripSplitButton()
        Me.stsSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.stsHelp = New System.Windows.Forms.ToolStripSplitButton()
        Me.stsRalroLin = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrUpdNotice = New System.Windows.Forms.Timer(Me.components)
        Me.btnWriteDifAll = New System.Windows.Forms.Button()
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopupSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupTxt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupDif2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupDif1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.tmrInit = New System.Windows.Forms.Timer(Me.components)
        Me.tmrInit2 = New System.Windows.Forms.Timer(Me.components)
        Me.dgvList = New Global.ObdaVex.clsDataGridView()
        Me.clmNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmUrl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTtl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDt1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDt2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmSts = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEnv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mnuMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.stsBar.SuspendLayout()
        Me.mnuPopup.SuspendLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "icon1.ico")
        Me.imgList.Images.SetKeyName(1, "icon2.ico")
        '
        'nicMain
        '
        Me.nicMain.ContextMenuStrip = Me.mnuMain
        Me.nicMain.Visible = True
        '
        'mnuMain
        '
        Me.mnuMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWebPage, Me.mnuVersion, Me.mnuSepa1, Me.mnuLicense, Me.mnuSepa2, Me.mnuEnd, Me.mnuSepa3})
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.ShowImageMargin = False
        Me.mnuMain.Size = New System.Drawing.Size(148, 110)
        '
        'mnuWebPage
        '
        Me.mnuWebPage.Name = "mnuWebPage"
        Me.mnuWebPage.Size = New System.Drawing.Size(147, 22)
        Me.mnuWebPage.Text = "RalroLin Webページ"
        '
        'mnuVersion
        '
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.Size = New System.Drawing.Size(147, 22)
        Me.mnuVersion.Text = "バージョン情報"
        '
        'mnuSepa1
        '
        Me.mnuSepa1.Name = "mnuSepa1"
        Me.mnuSepa1.Size = New System.Drawing.Size(144, 6)
        '
        'mnuLicense
        '
        Me.mnuLicense.Name = "mnuLicense"
        Me.mnuLicense.Size = New System.Drawing.Size(147, 22)
        Me.mnuLicense.Text = "ライセンスキー"
        '
        'mnuSepa2
        '
        Me.mnuSepa2.Name = "mnuSepa2"
        Me.mnuSepa2.Size = New System.Drawing.Size(144, 6)
        '
        'mnuEnd
        '
        Me.mnuEnd.Name = "mnuEnd"
        Me.mnuEnd.Size = New System.Drawing.Size(147, 22)
        Me.mnuEnd.Text = "終　了"
        '
        'mnuSepa3
        '
        Me.mnuSepa3.Name = "mnuSepa3"
        Me.mnuSepa3.Size = New System.Drawing.Size(144, 6)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "追加URL"
        '
        'txtAddUrl
        '
        Me.txtAddUrl.Location = New System.Drawing.Point(59, 12)
        Me.txtAddUrl.Name = "txtAddUrl"
        Me.txtAddUrl.Size = New System.Drawing.Size(582, 19)
        Me.txtAddUrl.TabIndex = 0
        '
        'btnAddUrl
        '
        Me.btnAddUrl.Location = New System.Drawing.Point(644, 11)
        Me.btnAddUrl.Name = "btnAddUrl"
        Me.btnAddUrl.Size = New System.Drawing.Size(80, 21)
        Me.btnAddUrl.TabIndex = 1
        Me.btnAddUrl.Text = "URL追加"
        Me.btnAddUrl.UseVisualStyleBackColor = True
        '
        'btnWebSave
        '
        Me.btnWebSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnWebSave.Location = New System.Drawing.Point(12, 206)
        Me.btnWebSave.Name = "btnWebSave"
        Me.btnWebSave.Size = New System.Drawing.Size(394, 21)
        Me.btnWebSave.TabIndex = 3
        Me.btnWebSave.Text = "WEBページ保存 (更新ページのみ)"
        Me.btnWebSave.UseVisualStyleBackColor = True
        '
        'btnUpdCheck
        '
        Me.btnUpdCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUpdCheck.Location = New System.Drawing.Point(411, 206)
        Me.btnUpdCheck.Name = "btnUpdCheck"
        Me.btnUpdCheck.Size = New System.Drawing.Size(394, 21)
        Me.btnUpdCheck.TabIndex = 4
        Me.btnUpdCheck.Text = "前回WEBページ保存時からの更新チェック (開始)"
        Me.btnUpdCheck.UseVisualStyleBackColor = True
        '
        'btnWriteDifSel
        '
        Me.btnWriteDifSel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnWriteDifSel.Location = New System.Drawing.Point(12, 228)
        Me.btnWriteDifSel.Name = "btnWriteDifSel"
        Me.btnWriteDifSel.Size = New System.Drawing.Size(393, 21)
        Me.btnWriteDifSel.TabIndex = 5
        Me.btnWriteDifSel.Text = "前々回と前回のWEBページ差分(要約)出力 (選択行)"
        Me.btnWriteDifSel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkNoticeOff)
        Me.Panel1.Controls.Add(Me.btnDifFmt)
        Me.Panel1.Controls.Add(Me.chkNotice_Ball)
        Me.Panel1.Controls.Add(Me.chkNotice_Icon)
        Me.Panel1.Controls.Add(Me.chkNotice_Beep)
        Me.Panel1.Controls.Add(Me.chkNotice_Auto)
        Me.Panel1.Controls.Add(Me.txtUpdCheck_Interval)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(12, 257)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(793, 65)
        Me.Panel1.TabIndex = 7
        '
        'chkNoticeOff
        '
        Me.chkNoticeOff.Location = New System.Drawing.Point(8, 34)
        Me.chkNoticeOff.Name = "chkNoticeOff"
        Me.chkNoticeOff.Size = New System.Drawing.Size(138, 21)
        Me.chkNoticeOff.TabIndex = 4
        Me.chkNoticeOff.Text = "更新通知確認済み"
        Me.chkNoticeOff.UseVisualStyleBackColor = True
        '
        'btnDifFmt
        '
        Me.btnDifFmt.Location = New System.Drawing.Point(380, 34)
        Me.btnDifFmt.Name = "btnDifFmt"
        Me.btnDifFmt.Size = New System.Drawing.Size(402, 21)
        Me.btnDifFmt.TabIndex = 6
        Me.btnDifFmt.Text = "WEBページ差分(要約)出力フォーマット設定"
        Me.btnDifFmt.UseVisualStyleBackColor = True
        '
        'chkNotice_Ball
        '
        Me.chkNotice_Ball.AutoSize = True
        Me.chkNotice_Ball.Location = New System.Drawing.Point(380, 13)
        Me.chkNotice_Ball.Name = "chkNotice_Ball"
        Me.chkNotice_Ball.Size = New System.Drawing.Size(180, 16)
        Me.chkNotice_Ball.TabIndex = 2
        Me.chkNotice_Ball.Text = "更新通知方法(バルーン表示)"
        Me.chkNotice_Ball.UseVisualStyleBackColor = True
        '
        'chkNotice_Icon
        '
        Me.chkNotice_Icon.AutoSize = True
        Me.chkNotice_Icon.Location = New System.Drawing.Point(176, 13)
        Me.chkNotice_Icon.Name = "chkNotice_Icon"
        Me.chkNotice_Icon.Size = New System.Drawing.Size(180, 16)
        Me.chkNotice_Icon.TabIndex = 1
        Me.chkNotice_Icon.Text = "更新通知方法(アイコン点滅)"
        Me.chkNotice_Icon.UseVisualStyleBackColor = True
        '
        'chkNotice_Beep
        '
        Me.chkNotice_Beep.AutoSize = True
        Me.chkNotice_Beep.Location = New System.Drawing.Point(8, 13)
        Me.chkNotice_Beep.Name = "chkNotice_Beep"
        Me.chkNotice_Beep.Size = New System.Drawing.Size(144, 16)
        Me.chkNotice_Beep.TabIndex = 0
        Me.chkNotice_Beep.Text = "更新通知方法(ブザー)"
        Me.chkNotice_Beep.UseVisualStyleBackColor = True
        '
        'chkNotice_Auto
        '
        Me.chkNotice_Auto.AutoSize = True
        Me.chkNotice_Auto.Location = New System.Drawing.Point(584, 13)
        Me.chkNotice_Auto.Name = "chkNotice_Auto"
        Me.chkNotice_Auto.Size = New System.Drawing.Size(204, 16)
        Me.chkNotice_Auto.TabIndex = 3
        Me.chkNotice_Auto.Text = "起動時に更新チェックを開始する"
        Me.chkNotice_Auto.UseVisualStyleBackColor = True
        '
        'txtUpdCheck_Interval
        '
        Me.txtUpdCheck_Interval.Location = New System.Drawing.Point(300, 35)
        Me.txtUpdCheck_Interval.Name = "txtUpdCheck_Interval"
        Me.txtUpdCheck_Interval.Size = New System.Drawing.Size(56, 19)
        Me.txtUpdCheck_Interval.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(174, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "更新チェック間隔(秒)"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 253)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "動作条件設定"
        '
        'btnDelUrl
        '
        Me.btnDelUrl.Location = New System.Drawing.Point(725, 11)
        Me.btnDelUrl.Name = "btnDelUrl"
        Me.btnDelUrl.Size = New System.Drawing.Size(80, 21)
        Me.btnDelUrl.TabIndex = 2
        Me.btnDelUrl.Text = "選択URL削除"
        Me.btnDelUrl.UseVisualStyleBackColor = True
        '
        'tmrUpdCheck
        '
        '
        'stsBar
        '
        Me.stsBar.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsLabel1, Me.stsLabel2, Me.stsProgress, Me.stsSet, Me.stsHelp})
        Me.stsBar.Location = New System.Drawing.Point(0, 328)
        Me.stsBar.Name = "stsBar"
        Me.stsBar.Size = New System.Drawing.Size(817, 22)
        Me.stsBar.TabIndex = 14
        Me.stsBar.Text = "StatusStrip1"
        '
        'stsLabel1
        '
        Me.stsLabel1.AutoSize = False
        Me.stsLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stsLabel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsLabel1.Name = "stsLabel1"
        Me.stsLabel1.Size = New System.Drawing.Size(400, 17)
        Me.stsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsLabel2
        '
        Me.stsLabel2.AutoSize = False
        Me.stsLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stsLabel2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsLabel2.Name = "stsLabel2"
        Me.stsLabel2.Size = New System.Drawing.Size(150, 17)
        '
        'stsProgress
        '
        Me.stsProgress.AutoSize = False
        Me.stsProgress.Name = "stsProgress"
        Me.stsProgress.Size = New System.Drawing.Size(50, 16)
        '
        'stsSet
        '
        Me.stsSet.AutoSize = False
        Me.stsSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsSetting})
        Me.stsSet.Image = CType(resources.GetObject("stsSet.Image"), System.Drawing.Image)
        Me.stsSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.stsSet.Name = "stsSet"
        Me.stsSet.Size = New System.Drawing.Size(70, 20)
        Me.stsSet.Text = "設定"
        Me.stsSet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'stsSetting
        '
        Me.stsSetting.Name = "stsSetting"
        Me.stsSetting.Size = New System.Drawing.Size(160, 22)
        Me.stsSetting.Text = "その他の設定..."
        '
        'stsHelp
        '
        Me.stsHelp.AutoSize = False
        Me.stsHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsRalroLin})
        Me.stsHelp.Image = CType(resources.GetObject("stsHelp.Image"), System.Drawing.Image)
        Me.stsHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.stsHelp.Name = "stsHelp"
        Me.stsHelp.Size = New System.Drawing.Size(70, 20)
        Me.stsHelp.Text = "HELP"
        Me.stsHelp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'stsRalroLin
        '
        Me.stsRalroLin.Name = "stsRalroLin"
        Me.stsRalroLin.Size = New System.Drawing.Size(172, 22)
        Me.stsRalroLin.Text = "RalroLin Webページ"
        '
        'tmrUpdNotice
        '
        Me.tmrUpdNotice.Interval = 500
        '
        'btnWriteDifAll
        '
        Me.btnWriteDifAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnWriteDifAll.Location = New System.Drawing.Point(411, 228)
        Me.btnWriteDifAll.Name = "btnWriteDifAll"
        Me.btnWriteDifAll.Size = New System.Drawing.Size(394, 21)
        Me.btnWriteDifAll.TabIndex = 6
        Me.btnWriteDifAll.Text = "前々回と前回のWEBページ差分(要約)出力 (全行)"
        Me.btnWriteDifAll.UseVisualStyleBackColor = True
        '
        'mnuPopup
        '
        Me.mnuPopup.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopupSet, Me.mnuPopupTxt, Me.mnuPopupWeb, Me.mnuPopupDif2, Me.mnuPopupDif1})
        Me.mnuPopup.Name = "mnuPopup"
        Me.mnuPopup.ShowImageMargin = False
        Me.mnuPopup.ShowItemToolTips = False
        Me.mnuPopup.Size = New System.Drawing.Size(220, 136)
        '
        'mnuPopupSet
        '
        Me.mnuPopupSet.Name = "mnuPopupSet"
        Me.mnuPopupSet.Size = New System.Drawing.Size(219, 22)
        Me.mnuPopupSet.Text = "WEBページ更新チェック条件設定"
        '
        'mnuPopupTxt
        '
        Me.mnuPopupTxt.Name = "mnuPopupTxt"
        Me.mnuPopupTxt.Size = New System.Drawing.Size(219, 22)
        Me.mnuPopupTxt.Text = "WEBページ表示(テキスト表示)"
        '
        'mnuPopupWeb
        '
        Me.mnuPopupWeb.Name = "mnuPopupWeb"
        Me.mnuPopupWeb.Size = New System.Drawing.Size(219, 22)
        Me.mnuPopupWeb.Text = "WEBページ表示(ブラウザ表示)"
        '
        'mnuPopupDif2
        '
        Me.mnuPopupDif2.Name = "mnuPopupDif2"
        Me.mnuPopupDif2.Size = New System.Drawing.Size(219, 22)
        Me.mnuPopupDif2.Text = "WEBページ差分(前　回⇔現　在)"
        '
        'mnuPopupDif1
        '
        Me.mnuPopupDif1.Name = "mnuPopupDif1"
        Me.mnuPopupDif1.Size = New System.Drawing.Size(219, 22)
        Me.mnuPopupDif1.Text = "WEBページ差分(前々回⇔前　回)"
        '
        'tmrInit
        '
        Me.tmrInit.Interval = 1
        '
        'tmrInit2
        '
        Me.tmrInit2.Interval = 1000
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.AllowUserToResizeRows = False
        Me.dgvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmNo, Me.clmUrl, Me.clmTtl, Me.clmDt1, Me.clmDt2, Me.clmSts, Me.clmEnv})
        Me.dgvList.ContextMenuStrip = Me.mnuPopup
        Me.dgvList.Location = New System.Drawing.Point(12, 37)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowHeadersVisible = False
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.Size = New System.Drawing.Size(793, 163)
        Me.dgvList.TabIndex = 7
        '
        'clmNo
        '
        Me.clmNo.HeaderText = "No."
        Me.clmNo.Name = "clmNo"
        Me.clmNo.ReadOnly = True
        Me.clmNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clmNo.Width = 40
        '
        'clmUrl
        '
        Me.clmUrl.HeaderText = "URL"
        Me.clmUrl.Name = "clmUrl"
        Me.clmUrl.ReadOnly = True
        Me.clmUrl.Width = 200
        '
        'clmTtl
        '
        Me.clmTtl.HeaderText = "タイトル"
        Me.clmTtl.Name = "clmTtl"
        Me.clmTtl.ReadOnly = True
        Me.clmTtl.Width = 200
        '
        'clmDt1
        '
        Me.clmDt1.HeaderText = "前々回保存日時"
        Me.clmDt1.Name = "clmDt1"
        Me.clmDt1.ReadOnly = True
        Me.clmDt1.Width = 120
        '
        'clmDt2
        '
        Me.clmDt2.HeaderText = "前回保存日時"
        Me.clmDt2.Name = "clmDt2"
        Me.clmDt2.ReadOnly = True
        Me.clmDt2.Width = 120
        '
        'clmSts
        '
        Me.clmSts.HeaderText = "更新有無"
        Me.clmSts.Name = "clmSts"
        Me.clmSts.ReadOnly = True
        Me.clmSts.ToolTipText = "前回保存時からの更新有無"
        Me.clmSts.Width = 90
        '
        'clmEnv
        '
        Me.clmEnv.HeaderText = "条件"
        Me.clmEnv.Name = "clmEnv"
        Me.clmEnv.ReadOnly = True
        Me.clmEnv.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 350)
        Me.Controls.Add(Me.btnWriteDifAll)
        Me.Controls.Add(Me.stsBar)
        Me.Controls.Add(Me.btnDelUrl)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnWriteDifSel)
        Me.Controls.Add(Me.btnUpdCheck)
        Me.Controls.Add(Me.btnWebSave)
        Me.Controls.Add(Me.btnAddUrl)
        Me.Controls.Add(Me.txtAddUrl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgvList)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.mnuMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.stsBar.ResumeLayout(False)
        Me.stsBar.PerformLayout()
        Me.mnuPopup.ResumeLayout(False)
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents nicMain As System.Windows.Forms.NotifyIcon
    Friend WithEvents dgvList As Global.ObdaVex.clsDataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAddUrl As System.Windows.Forms.TextBox
    Friend WithEvents btnAddUrl As System.Windows.Forms.Button
    Friend WithEvents btnWebSave As System.Windows.Forms.Button
    Friend WithEvents btnUpdCheck As System.Windows.Forms.Button
    Friend WithEvents btnWriteDifSel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtUpdCheck_Interval As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkNotice_Auto As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkNotice_Beep As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotice_Ball As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotice_Icon As System.Windows.Forms.CheckBox
    Friend WithEvents btnDifFmt As System.Windows.Forms.Button
    Friend WithEvents btnDelUrl As System.Windows.Forms.Button
    Friend WithEvents chkNoticeOff As System.Windows.Forms.Button
    Friend WithEvents tmrUpdCheck As System.Windows.Forms.Timer
    Friend WithEvents stsBar As System.Windows.Forms.StatusStrip
    Friend WithEvents stsLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents stsSet As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents stsSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stsHelp As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents stsRalroLin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrUpdNotice As System.Windows.Forms.Timer
    Friend WithEvents btnWriteDifAll As System.Windows.Forms.Button
    Friend WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopupWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopupDif2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopupDif1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuWebPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepa2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSepa3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrInit As System.Windows.Forms.Timer
    Friend WithEvents tmrInit2 As System.Windows.Forms.Timer
    Friend WithEvents mnuPopupSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clmNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmUrl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTtl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDt1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDt2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmSts As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmEnv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mnuPopupTxt As System.Windows.Forms.ToolStripMenuItem

End Class
