<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As ToolTip
    Public WithEvents mnuFrm5101 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmGenyu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrm1101 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmSeTyosa As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmTyoyuSetubi As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmGas As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmTank As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmNoryokuSokatu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmSekiden As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmYunyuJisseki As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmYusyutuJisseki As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmGenyuSyori As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmGenyuZaiko As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmJisseki As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufrmZaikoJisseki As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSitei As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuKigyoSitei As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuListYmd_Genyu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuListYmd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuXX As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuQuit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnudisp_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnudisp_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnudisp_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnudisp_3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCsvSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCsvRead As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCsv As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuVersion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents PicScreen As System.Windows.Forms.PictureBox
    Public WithEvents _STSBAR_Panel1 As System.Windows.Forms.Panel
    Public WithEvents _STSBAR_Panel2 As System.Windows.Forms.Panel
    Public WithEvents _STSBAR_Panel3 As System.Windows.Forms.Panel
    Public WithEvents _STSBAR_Panel4 As System.Windows.Forms.Panel
    Public WithEvents _STSBAR_Panel5 As System.Windows.Forms.Panel
    Public WithEvents STSBAR As System.Windows.Forms.StatusBar
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents GRDERR As System.Windows.Forms.DataGridView
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents PicGRD As System.Windows.Forms.Panel
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFrm5101 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmGenyu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrm1101 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmSeTyosa = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmTyoyuSetubi = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmGas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmTank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmNoryokuSokatu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmSekiden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmYunyuJisseki = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmYusyutuJisseki = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmGenyuSyori = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmGenyuZaiko = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmJisseki = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnufrmZaikoJisseki = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSitei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKigyoSitei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListYmd_Genyu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListYmd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXX = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQuit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnudisp_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnudisp_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnudisp_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnudisp_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCsv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCsvSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCsvRead = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.PicScreen = New System.Windows.Forms.PictureBox()
        Me.STSBAR = New System.Windows.Forms.StatusBar()
        Me._STSBAR_Panel1 = New System.Windows.Forms.Panel()
        Me._STSBAR_Panel2 = New System.Windows.Forms.Panel()
        Me._STSBAR_Panel3 = New System.Windows.Forms.Panel()
        Me._STSBAR_Panel4 = New System.Windows.Forms.Panel()
        Me._STSBAR_Panel5 = New System.Windows.Forms.Panel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PicGRD = New System.Windows.Forms.Panel()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.GRDERR = New System.Windows.Forms.DataGridView()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.MainMenu1.SuspendLayout()
        CType(Me.PicScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicGRD.SuspendLayout()
        Me.Picture1.SuspendLayout()
        CType(Me.GRDERR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMenu, Me.mnuPrint, Me.mnuWindow, Me.mnuCsv, Me.mnuVersion})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1014, 24)
        Me.MainMenu1.TabIndex = 11
        '
        'mnuMenu
        '
        Me.mnuMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFrm5101, Me.mnufrmGenyu, Me.mnufrm1101, Me.mnufrmSeTyosa, Me.mnufrmTyoyuSetubi, Me.mnufrmGas, Me.mnufrmTank, Me.mnufrmNoryokuSokatu, Me.mnufrmSekiden, Me.mnufrmYunyuJisseki, Me.mnufrmYusyutuJisseki, Me.mnufrmGenyuSyori, Me.mnufrmGenyuZaiko, Me.mnufrmJisseki, Me.mnufrmZaikoJisseki, Me.mnuSitei, Me.mnuKigyoSitei, Me.mnuListYmd_Genyu, Me.mnuListYmd, Me.mnuXX, Me.mnuQuit})
        Me.mnuMenu.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuMenu.Name = "mnuMenu"
        Me.mnuMenu.Size = New System.Drawing.Size(59, 20)
        Me.mnuMenu.Text = "ﾌｧｲﾙ(&A)"
        '
        'mnuFrm5101
        '
        Me.mnuFrm5101.Name = "mnuFrm5101"
        Me.mnuFrm5101.Size = New System.Drawing.Size(242, 22)
        Me.mnuFrm5101.Text = "石油製品製造業者輸入業者月報"
        Me.mnuFrm5101.Visible = False
        '
        'mnufrmGenyu
        '
        Me.mnufrmGenyu.Name = "mnufrmGenyu"
        Me.mnufrmGenyu.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmGenyu.Text = "石油輸入調査　原油調査票"
        Me.mnufrmGenyu.Visible = False
        '
        'mnufrm1101
        '
        Me.mnufrm1101.Name = "mnufrm1101"
        Me.mnufrm1101.Size = New System.Drawing.Size(242, 22)
        Me.mnufrm1101.Text = "石油製品月報"
        Me.mnufrm1101.Visible = False
        '
        'mnufrmSeTyosa
        '
        Me.mnufrmSeTyosa.Name = "mnufrmSeTyosa"
        Me.mnufrmSeTyosa.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmSeTyosa.Text = "石油設備調査"
        Me.mnufrmSeTyosa.Visible = False
        '
        'mnufrmTyoyuSetubi
        '
        Me.mnufrmTyoyuSetubi.Name = "mnufrmTyoyuSetubi"
        Me.mnufrmTyoyuSetubi.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmTyoyuSetubi.Text = "油槽所等貯油設備"
        Me.mnufrmTyoyuSetubi.Visible = False
        '
        'mnufrmGas
        '
        Me.mnufrmGas.Name = "mnufrmGas"
        Me.mnufrmGas.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmGas.Text = "給油所数調査"
        Me.mnufrmGas.Visible = False
        '
        'mnufrmTank
        '
        Me.mnufrmTank.Name = "mnufrmTank"
        Me.mnufrmTank.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmTank.Text = "タンクローリー調査票"
        Me.mnufrmTank.Visible = False
        '
        'mnufrmNoryokuSokatu
        '
        Me.mnufrmNoryokuSokatu.Name = "mnufrmNoryokuSokatu"
        Me.mnufrmNoryokuSokatu.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmNoryokuSokatu.Text = "貯油設備能力総括表"
        Me.mnufrmNoryokuSokatu.Visible = False
        '
        'mnufrmSekiden
        '
        Me.mnufrmSekiden.Name = "mnufrmSekiden"
        Me.mnufrmSekiden.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmSekiden.Text = "原油積電"
        Me.mnufrmSekiden.Visible = False
        '
        'mnufrmYunyuJisseki
        '
        Me.mnufrmYunyuJisseki.Name = "mnufrmYunyuJisseki"
        Me.mnufrmYunyuJisseki.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmYunyuJisseki.Text = "原油輸入実績"
        Me.mnufrmYunyuJisseki.Visible = False
        '
        'mnufrmYusyutuJisseki
        '
        Me.mnufrmYusyutuJisseki.Name = "mnufrmYusyutuJisseki"
        Me.mnufrmYusyutuJisseki.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmYusyutuJisseki.Text = "輸出実績"
        Me.mnufrmYusyutuJisseki.Visible = False
        '
        'mnufrmGenyuSyori
        '
        Me.mnufrmGenyuSyori.Name = "mnufrmGenyuSyori"
        Me.mnufrmGenyuSyori.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmGenyuSyori.Text = "製油所原油処理量生産量受払量"
        Me.mnufrmGenyuSyori.Visible = False
        '
        'mnufrmGenyuZaiko
        '
        Me.mnufrmGenyuZaiko.Name = "mnufrmGenyuZaiko"
        Me.mnufrmGenyuZaiko.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmGenyuZaiko.Text = "原油、燃料油在庫量(油槽所等)"
        Me.mnufrmGenyuZaiko.Visible = False
        '
        'mnufrmJisseki
        '
        Me.mnufrmJisseki.Name = "mnufrmJisseki"
        Me.mnufrmJisseki.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmJisseki.Text = "原油輸入基地を含む実績"
        Me.mnufrmJisseki.Visible = False
        '
        'mnufrmZaikoJisseki
        '
        Me.mnufrmZaikoJisseki.Name = "mnufrmZaikoJisseki"
        Me.mnufrmZaikoJisseki.Size = New System.Drawing.Size(242, 22)
        Me.mnufrmZaikoJisseki.Text = "製油所原油輸入基地在庫実績"
        Me.mnufrmZaikoJisseki.Visible = False
        '
        'mnuSitei
        '
        Me.mnuSitei.Name = "mnuSitei"
        Me.mnuSitei.Size = New System.Drawing.Size(242, 22)
        Me.mnuSitei.Text = "指定統計検索画面(&S)"
        Me.mnuSitei.Visible = False
        '
        'mnuKigyoSitei
        '
        Me.mnuKigyoSitei.Name = "mnuKigyoSitei"
        Me.mnuKigyoSitei.Size = New System.Drawing.Size(242, 22)
        Me.mnuKigyoSitei.Text = "企業別指定統計検索画面(&K)"
        Me.mnuKigyoSitei.Visible = False
        '
        'mnuListYmd_Genyu
        '
        Me.mnuListYmd_Genyu.Name = "mnuListYmd_Genyu"
        Me.mnuListYmd_Genyu.Size = New System.Drawing.Size(242, 22)
        Me.mnuListYmd_Genyu.Text = "石油輸入調査検索画面(&Y)"
        Me.mnuListYmd_Genyu.Visible = False
        '
        'mnuListYmd
        '
        Me.mnuListYmd.Name = "mnuListYmd"
        Me.mnuListYmd.Size = New System.Drawing.Size(242, 22)
        Me.mnuListYmd.Text = "緊急時データ検索画面(&E)"
        Me.mnuListYmd.Visible = False
        '
        'mnuXX
        '
        Me.mnuXX.Name = "mnuXX"
        Me.mnuXX.Size = New System.Drawing.Size(239, 6)
        Me.mnuXX.Visible = False
        '
        'mnuQuit
        '
        Me.mnuQuit.Name = "mnuQuit"
        Me.mnuQuit.Size = New System.Drawing.Size(242, 22)
        Me.mnuQuit.Text = "終了(&X)"
        '
        'mnuPrint
        '
        Me.mnuPrint.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(58, 20)
        Me.mnuPrint.Text = "印刷(&P)"
        Me.mnuPrint.Visible = False
        '
        'mnuWindow
        '
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnudisp_0, Me._mnudisp_1, Me._mnudisp_2, Me._mnudisp_3})
        Me.mnuWindow.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Size = New System.Drawing.Size(74, 20)
        Me.mnuWindow.Text = "ｳｨﾝﾄﾞｳ(&W)"
        Me.mnuWindow.Visible = False
        '
        '_mnudisp_0
        '
        Me._mnudisp_0.Name = "_mnudisp_0"
        Me._mnudisp_0.Size = New System.Drawing.Size(179, 22)
        Me._mnudisp_0.Text = "重ねて表示(&C)"
        '
        '_mnudisp_1
        '
        Me._mnudisp_1.Name = "_mnudisp_1"
        Me._mnudisp_1.Size = New System.Drawing.Size(179, 22)
        Me._mnudisp_1.Text = "上下に並べて表示(&H)"
        '
        '_mnudisp_2
        '
        Me._mnudisp_2.Name = "_mnudisp_2"
        Me._mnudisp_2.Size = New System.Drawing.Size(179, 22)
        Me._mnudisp_2.Text = "左右に並べて表示(&V)"
        '
        '_mnudisp_3
        '
        Me._mnudisp_3.Name = "_mnudisp_3"
        Me._mnudisp_3.Size = New System.Drawing.Size(179, 22)
        Me._mnudisp_3.Text = "ｱｲｺﾝの整列(&A)"
        '
        'mnuCsv
        '
        Me.mnuCsv.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCsvSave, Me.mnuCsvRead})
        Me.mnuCsv.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuCsv.Name = "mnuCsv"
        Me.mnuCsv.Size = New System.Drawing.Size(90, 20)
        Me.mnuCsv.Text = "CSV入出力(&C)"
        '
        'mnuCsvSave
        '
        Me.mnuCsvSave.Name = "mnuCsvSave"
        Me.mnuCsvSave.Size = New System.Drawing.Size(133, 22)
        Me.mnuCsvSave.Text = "CSV保存(&S)"
        '
        'mnuCsvRead
        '
        Me.mnuCsvRead.Name = "mnuCsvRead"
        Me.mnuCsvRead.Size = New System.Drawing.Size(133, 22)
        Me.mnuCsvRead.Text = "CSV読込(&R)"
        '
        'mnuVersion
        '
        Me.mnuVersion.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.Size = New System.Drawing.Size(76, 20)
        Me.mnuVersion.Text = "ﾊﾞｰｼﾞｮﾝ(&V)"
        '
        'PicScreen
        '
        Me.PicScreen.BackColor = System.Drawing.SystemColors.Control
        Me.PicScreen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicScreen.Dock = System.Windows.Forms.DockStyle.Top
        Me.PicScreen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicScreen.Location = New System.Drawing.Point(0, 24)
        Me.PicScreen.Name = "PicScreen"
        Me.PicScreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicScreen.Size = New System.Drawing.Size(1014, 117)
        Me.PicScreen.TabIndex = 5
        Me.PicScreen.TabStop = False
        Me.PicScreen.Visible = False
        '
        'STSBAR
        '
        Me.STSBAR.Location = New System.Drawing.Point(0, 522)
        Me.STSBAR.Name = "STSBAR"
        Me.STSBAR.Size = New System.Drawing.Size(1014, 21)
        Me.STSBAR.TabIndex = 4
        '
        '_STSBAR_Panel1
        '
        Me._STSBAR_Panel1.Location = New System.Drawing.Point(0, 0)
        Me._STSBAR_Panel1.Name = "_STSBAR_Panel1"
        Me._STSBAR_Panel1.Size = New System.Drawing.Size(200, 100)
        Me._STSBAR_Panel1.TabIndex = 6
        Me._STSBAR_Panel1.Tag = "ログインユーザー"
        Me._STSBAR_Panel1.Text = "ログインユーザー"
        Me._STSBAR_Panel1.Visible = False
        '
        '_STSBAR_Panel2
        '
        Me._STSBAR_Panel2.Location = New System.Drawing.Point(0, 0)
        Me._STSBAR_Panel2.Name = "_STSBAR_Panel2"
        Me._STSBAR_Panel2.Size = New System.Drawing.Size(5292, 100)
        Me._STSBAR_Panel2.TabIndex = 7
        Me._STSBAR_Panel2.Tag = "編集担当者"
        Me._STSBAR_Panel2.Text = "編集担当者"
        Me._STSBAR_Panel2.Visible = False
        '
        '_STSBAR_Panel3
        '
        Me._STSBAR_Panel3.AutoSize = True
        Me._STSBAR_Panel3.Location = New System.Drawing.Point(0, 0)
        Me._STSBAR_Panel3.Name = "_STSBAR_Panel3"
        Me._STSBAR_Panel3.Size = New System.Drawing.Size(13653, 100)
        Me._STSBAR_Panel3.TabIndex = 8
        Me._STSBAR_Panel3.Visible = False
        '
        '_STSBAR_Panel4
        '
        Me._STSBAR_Panel4.Location = New System.Drawing.Point(0, 0)
        Me._STSBAR_Panel4.Name = "_STSBAR_Panel4"
        Me._STSBAR_Panel4.Size = New System.Drawing.Size(2646, 100)
        Me._STSBAR_Panel4.TabIndex = 9
        Me._STSBAR_Panel4.Tag = "2010/02/03"
        Me._STSBAR_Panel4.Visible = False
        '
        '_STSBAR_Panel5
        '
        Me._STSBAR_Panel5.Location = New System.Drawing.Point(0, 0)
        Me._STSBAR_Panel5.Name = "_STSBAR_Panel5"
        Me._STSBAR_Panel5.Size = New System.Drawing.Size(2117, 100)
        Me._STSBAR_Panel5.TabIndex = 10
        Me._STSBAR_Panel5.Tag = "17:59"
        Me._STSBAR_Panel5.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'PicGRD
        '
        Me.PicGRD.BackColor = System.Drawing.SystemColors.Control
        Me.PicGRD.Controls.Add(Me.Picture1)
        Me.PicGRD.Controls.Add(Me.GRDERR)
        Me.PicGRD.Controls.Add(Me.Image1)
        Me.PicGRD.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicGRD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PicGRD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicGRD.Location = New System.Drawing.Point(0, 543)
        Me.PicGRD.Name = "PicGRD"
        Me.PicGRD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicGRD.Size = New System.Drawing.Size(1014, 160)
        Me.PicGRD.TabIndex = 0
        Me.PicGRD.TabStop = True
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Picture1.BackgroundImage = CType(resources.GetObject("Picture1.BackgroundImage"), System.Drawing.Image)
        Me.Picture1.Controls.Add(Me._Label1_0)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 2)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(1009, 15)
        Me.Picture1.TabIndex = 2
        Me.Picture1.TabStop = True
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.HighlightText
        Me._Label1_0.Location = New System.Drawing.Point(6, 1)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(207, 15)
        Me._Label1_0.TabIndex = 3
        Me._Label1_0.Text = "エラーメッセージ"
        '
        'GRDERR
        '
        Me.GRDERR.AccessibleDescription = ""
        Me.GRDERR.AccessibleName = ""
        Me.GRDERR.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDERR.AllowUserToAddRows = False
        Me.GRDERR.AllowUserToDeleteRows = False
        Me.GRDERR.AllowUserToOrderColumns = True
        Me.GRDERR.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDERR.GridColor = System.Drawing.Color.Black
        Me.GRDERR.Location = New System.Drawing.Point(0, 32)
        Me.GRDERR.MultiSelect = False
        Me.GRDERR.Name = "GRDERR"
        Me.GRDERR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDERR.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GRDERR.Size = New System.Drawing.Size(1011, 125)
        Me.GRDERR.TabIndex = 1
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(744, 34)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(16, 16)
        Me.Image1.TabIndex = 3
        Me.Image1.TabStop = False
        Me.Image1.Visible = False
        '
        'frmMain
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(1014, 703)
        Me.Controls.Add(Me.PicScreen)
        Me.Controls.Add(Me.STSBAR)
        Me.Controls.Add(Me.PicGRD)
        Me.Controls.Add(Me._STSBAR_Panel1)
        Me.Controls.Add(Me._STSBAR_Panel2)
        Me.Controls.Add(Me._STSBAR_Panel3)
        Me.Controls.Add(Me._STSBAR_Panel4)
        Me.Controls.Add(Me._STSBAR_Panel5)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 38)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "緊急時情報入力プログラム"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.PicScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicGRD.ResumeLayout(False)
        Me.Picture1.ResumeLayout(False)
        CType(Me.GRDERR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
